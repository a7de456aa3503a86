<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserInfoRegistrationForm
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
        Me.LblUserID = New System.Windows.Forms.Label()
        Me.TxtUserID = New System.Windows.Forms.TextBox()
        Me.LblSerialNo = New System.Windows.Forms.Label()
        Me.TxtSerialNo = New System.Windows.Forms.TextBox()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblUserID
        '
        Me.LblUserID.AutoSize = True
        Me.LblUserID.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblUserID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblUserID.Location = New System.Drawing.Point(23, 25)
        Me.LblUserID.Name = "LblUserID"
        Me.LblUserID.Size = New System.Drawing.Size(60, 16)
        Me.LblUserID.TabIndex = 0
        Me.LblUserID.Text = "ユーザーID"
        '
        'TxtUserID
        '
        Me.TxtUserID.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtUserID.Location = New System.Drawing.Point(134, 20)
        Me.TxtUserID.Name = "TxtUserID"
        Me.TxtUserID.Size = New System.Drawing.Size(290, 27)
        Me.TxtUserID.TabIndex = 1
        '
        'LblSerialNo
        '
        Me.LblSerialNo.AutoSize = True
        Me.LblSerialNo.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSerialNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSerialNo.Location = New System.Drawing.Point(23, 60)
        Me.LblSerialNo.Name = "LblSerialNo"
        Me.LblSerialNo.Size = New System.Drawing.Size(67, 16)
        Me.LblSerialNo.TabIndex = 2
        Me.LblSerialNo.Text = "シリアルNo."
        '
        'TxtSerialNo
        '
        Me.TxtSerialNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtSerialNo.Location = New System.Drawing.Point(134, 55)
        Me.TxtSerialNo.Name = "TxtSerialNo"
        Me.TxtSerialNo.Size = New System.Drawing.Size(290, 27)
        Me.TxtSerialNo.TabIndex = 3
        '
        'LblMsg
        '
        Me.LblMsg.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMsg.ForeColor = System.Drawing.Color.Red
        Me.LblMsg.Location = New System.Drawing.Point(23, 92)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(401, 40)
        Me.LblMsg.TabIndex = 4
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnOK.Location = New System.Drawing.Point(258, 140)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 30)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "登録"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnCancel.Location = New System.Drawing.Point(344, 140)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(80, 30)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'UserInfoRegistrationForm
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(444, 182)
        Me.Controls.Add(Me.LblUserID)
        Me.Controls.Add(Me.TxtUserID)
        Me.Controls.Add(Me.LblSerialNo)
        Me.Controls.Add(Me.TxtSerialNo)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserInfoRegistrationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ユーザー登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblUserID As Label
    Friend WithEvents TxtUserID As TextBox
    Friend WithEvents LblSerialNo As Label
    Friend WithEvents TxtSerialNo As TextBox
    Friend WithEvents LblMsg As Label
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
End Class
