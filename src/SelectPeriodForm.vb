''' <summary>
''' Dialog for choosing a date range. The constructor loads two pickers from yyyyMMdd strings, the
''' buttons close it with a result, and the caller reads the dates back as yyyyMMdd through
''' GetDateFrom and GetDateTo.
''' </summary>
Friend Class SelectPeriodForm

    Public Sub New(pDateFrom As String, pDateTo As String)

        ' この呼び出しは、フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        ' An empty string falls back to the current date.
        If pDateFrom <> "" Then
            Me.DateTimePickerFrom.Value = CDate(Mid(pDateFrom, 1, 4) & "/" & Mid(pDateFrom, 5, 2) & "/" & Mid(pDateFrom, 7, 2))
        Else
            Me.DateTimePickerFrom.Value = Now()
        End If
        If pDateTo <> "" Then
            Me.DateTimePickerTo.Value = CDate(Mid(pDateTo, 1, 4) & "/" & Mid(pDateTo, 5, 2) & "/" & Mid(pDateTo, 7, 2))
        Else
            Me.DateTimePickerTo.Value = Now()
        End If

    End Sub

    Public Function GetDateFrom() As String

        Return Me.DateTimePickerFrom.Value.ToString("yyyyMMdd")

    End Function

    Public Function GetDateTo() As String

        Return Me.DateTimePickerTo.Value.ToString("yyyyMMdd")

    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        ' Cancel reports No rather than OK, so callers that check for OK treat it as a decline.
        Me.DialogResult = Windows.Forms.DialogResult.No

        Me.Close()

    End Sub

End Class
