''' <summary>
''' 購入金変更画面（1点の購入金を100円単位で変更する）
''' </summary>
Friend Class KonyuKinChangeForm

    ''' <summary>
    ''' 決定した購入金
    ''' </summary>
    Private _KonyuKin As Integer

    Public Sub New(pKonyuKin As Integer)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Try
            Me.Icon = My.Resources.SoftIcon

            ' _KonyuKin keeps the amount passed in until OK is pressed, so GetKonyuKin returns the
            ' caller's original amount when the dialog is cancelled or closed.
            _KonyuKin = pKonyuKin
            ' Assigning a value outside the control's Minimum to Maximum range throws
            ' ArgumentOutOfRangeException, and the catch below reports it.
            Me.NumericUpDownKonyuKin.Value = pKonyuKin

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 決定した購入金を取得
    ''' </summary>
    Public Function GetKonyuKin() As Integer
        Return _KonyuKin
    End Function

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' OKボタン押下
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        ' Example: a control value of 1,250 gives Floor(12.5) = 12, so 1,200 is kept.
        Try
            ' 購入金は100円単位（端数は切り捨て）
            _KonyuKin = CInt(Math.Floor(Me.NumericUpDownKonyuKin.Value / 100)) * 100
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

End Class
