' Date-picker dialog: it takes a yyyyMMdd string, or empty for today, shows it, and GetDate
' returns the picked date in the same format.
Option Strict Off
Option Explicit On

Friend Class SelectKaisaibiForm

    Public Sub New(ByVal pKaisaibi As String)

        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        If pKaisaibi <> "" Then
            ' Characters 1–4, 5–6 and 7–8 are joined with slashes and implicitly converted to a
            ' date, which Option Strict Off permits.
            Me.oKaisaiDate.Value = Mid(pKaisaibi, 1, 4) & "/" & Mid(pKaisaibi, 5, 2) & "/" & Mid(pKaisaibi, 7, 2)
        Else
            Me.oKaisaiDate.Value = Now()
        End If

    End Sub
    Public Function GetDate() As String
        GetDate = Me.oKaisaiDate.Value.ToString("yyyyMMdd")
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Cancel sets No, not Cancel, so callers should test for OK.
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub
End Class
