<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KonyuKinChangeForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblKonyuKin = New System.Windows.Forms.Label()
        Me.NumericUpDownKonyuKin = New System.Windows.Forms.NumericUpDown()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownKonyuKin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblKonyuKin
        '
        Me.LblKonyuKin.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKonyuKin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKonyuKin.Location = New System.Drawing.Point(23, 24)
        Me.LblKonyuKin.Text = "購入金（円）"
        Me.LblKonyuKin.Name = "LblKonyuKin"
        Me.LblKonyuKin.Size = New System.Drawing.Size(80, 16)
        Me.LblKonyuKin.TabIndex = 0
        '
        'NumericUpDownKonyuKin
        '
        Me.NumericUpDownKonyuKin.Location = New System.Drawing.Point(120, 20)
        Me.NumericUpDownKonyuKin.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownKonyuKin.Maximum = New Decimal(New Integer() {9999900, 0, 0, 0})
        Me.NumericUpDownKonyuKin.ThousandsSeparator = True
        Me.NumericUpDownKonyuKin.Name = "NumericUpDownKonyuKin"
        Me.NumericUpDownKonyuKin.Size = New System.Drawing.Size(140, 24)
        Me.NumericUpDownKonyuKin.TabIndex = 1
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnOK.Location = New System.Drawing.Point(94, 69)
        Me.BtnOK.Text = "OK"
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 30)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnCancel.Location = New System.Drawing.Point(180, 69)
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(80, 30)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'KonyuKinChangeForm
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(284, 111)
        Me.Controls.Add(Me.LblKonyuKin)
        Me.Controls.Add(Me.NumericUpDownKonyuKin)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KonyuKinChangeForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "購入金変更"
        CType(Me.NumericUpDownKonyuKin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblKonyuKin As Label
    Friend WithEvents NumericUpDownKonyuKin As NumericUpDown
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
End Class
