Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' 型変換クラス
''' DB の値・文字列・固定長 Shift-JIS レコードを数値や文字列へ変換する。
''' 呼出側は型名でも AppProgramAdmin のインスタンス経由でも、インポートだけでも呼ぶので全て Shared。
''' </summary>
Public Class TypeChangeCom

    ''' <summary>
    ''' DBNull(Nothing) を "" に、それ以外は ToString（Trim しない）
    ''' </summary>
    Public Shared Function DBNull2Str(ByVal value As Object) As String
        Try
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DBNull(Nothing)・数値でない値は 0、それ以外は Integer へ
    ''' </summary>
    Public Shared Function DBNull2Int(ByVal value As Object) As Integer
        Try
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            Return str2Int(value.ToString)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DBNull(Nothing)・数値でない値は 0、それ以外は Decimal へ
    ''' </summary>
    Public Shared Function DBNull2Dec(ByVal value As Object) As Decimal
        Try
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            Return str2Dec(value.ToString)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 文字列を Integer へ。空文字・数値でない文字列は 0
    ''' </summary>
    Public Shared Function str2Int(ByVal value As String) As Integer
        Try
            If value Is Nothing Then Return 0
            Dim wValue As String = value.Trim
            If wValue = "" OrElse Not IsNumeric(wValue) Then Return 0
            Return CInt(wValue)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 文字列を Decimal へ。空文字・数値でない文字列は 0
    ''' </summary>
    Public Shared Function str2Dec(ByVal value As String) As Decimal
        Try
            If value Is Nothing Then Return 0
            Dim wValue As String = value.Trim
            If wValue = "" OrElse Not IsNumeric(wValue) Then Return 0
            Return CDec(wValue)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shift-JIS バイト列の start バイト目（1 始まり）から length バイトを文字列にする（Trim しない）。
    ''' レコードの終わりを越える分は切り詰める。
    ''' </summary>
    Public Shared Function byte2str(ByVal data As Byte(), ByVal start As Integer, ByVal length As Integer) As String
        Try
            If data Is Nothing Then Return ""
            Dim wIdx As Integer = Math.Max(start - 1, 0)
            Dim wLen As Integer = Math.Min(length, data.Length - wIdx)
            If wLen <= 0 Then Return ""
            Return Encoding.GetEncoding("shift_jis").GetString(data, wIdx, wLen)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shift-JIS バイト列の start バイト目（1 始まり）から length バイトを Integer にする。空白・数値でない値は 0
    ''' </summary>
    Public Shared Function byte2Int(ByVal data As Byte(), ByVal start As Integer, ByVal length As Integer) As Integer
        Try
            Return str2Int(byte2str(data, start, length))
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
