Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' コントロール共通クラス
''' </summary>
Public Class ControlCom

    ''' <summary>
    ''' ダブルバッファリング指定（保護された DoubleBuffered を True にする）
    ''' </summary>
    Public Shared Sub EnableDoubleBuffering(ByVal pControl As Control)
        Try
            ' DoubleBuffered is Protected on Control, so it is set by reflection with NonPublic on
            ' the given instance.
            GetType(Control).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(pControl, True, Nothing)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' チェックボックスの状態変更：チェック時は赤字、それ以外は通常の文字色
    ''' </summary>
    Public Shared Sub ChkBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim chk As CheckBox = TryCast(sender, CheckBox)
            ' The EventHandler shape lets this be attached with AddHandler; senders that are not a
            ' CheckBox are ignored, and Indeterminate gets the normal colour.
            If chk Is Nothing Then Return
            If chk.CheckState = CheckState.Checked Then
                chk.ForeColor = Color.Red
            Else
                chk.ForeColor = SystemColors.WindowText
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
