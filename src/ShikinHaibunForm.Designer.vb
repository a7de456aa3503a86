<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShikinHaibunForm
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
        Me.RdoShikinHaibun1 = New System.Windows.Forms.RadioButton()
        Me.LblKin1 = New System.Windows.Forms.Label()
        Me.cboKin1 = New System.Windows.Forms.ComboBox()
        Me.RdoShikinHaibun2 = New System.Windows.Forms.RadioButton()
        Me.LblKin2Sonkin = New System.Windows.Forms.Label()
        Me.NumericUpDownKin2Sonkin = New System.Windows.Forms.NumericUpDown()
        Me.BtnKin2Sonkin = New System.Windows.Forms.Button()
        Me.LblKin2 = New System.Windows.Forms.Label()
        Me.NumericUpDownKin2 = New System.Windows.Forms.NumericUpDown()
        Me.RdoShikinHaibun3 = New System.Windows.Forms.RadioButton()
        Me.LblKin3 = New System.Windows.Forms.Label()
        Me.NumericUpDownKin3 = New System.Windows.Forms.NumericUpDown()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownKin2Sonkin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownKin2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownKin3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RdoShikinHaibun1
        '
        Me.RdoShikinHaibun1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoShikinHaibun1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RdoShikinHaibun1.Location = New System.Drawing.Point(20, 15)
        Me.RdoShikinHaibun1.Text = "1：1点あたりの金額で買う"
        Me.RdoShikinHaibun1.Name = "RdoShikinHaibun1"
        Me.RdoShikinHaibun1.Size = New System.Drawing.Size(320, 22)
        Me.RdoShikinHaibun1.TabIndex = 0
        '
        'LblKin1
        '
        Me.LblKin1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKin1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKin1.Location = New System.Drawing.Point(45, 45)
        Me.LblKin1.Text = "金額（円）"
        Me.LblKin1.Name = "LblKin1"
        Me.LblKin1.Size = New System.Drawing.Size(140, 16)
        Me.LblKin1.TabIndex = 1
        '
        'cboKin1
        '
        Me.cboKin1.Location = New System.Drawing.Point(200, 42)
        Me.cboKin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKin1.MaxDropDownItems = 20
        Me.cboKin1.Name = "cboKin1"
        Me.cboKin1.Size = New System.Drawing.Size(120, 24)
        Me.cboKin1.TabIndex = 2
        '
        'RdoShikinHaibun2
        '
        Me.RdoShikinHaibun2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoShikinHaibun2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RdoShikinHaibun2.Location = New System.Drawing.Point(20, 80)
        Me.RdoShikinHaibun2.Text = "2：損金を取り戻して目標利益を得る"
        Me.RdoShikinHaibun2.Name = "RdoShikinHaibun2"
        Me.RdoShikinHaibun2.Size = New System.Drawing.Size(320, 22)
        Me.RdoShikinHaibun2.TabIndex = 3
        '
        'LblKin2Sonkin
        '
        Me.LblKin2Sonkin.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKin2Sonkin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKin2Sonkin.Location = New System.Drawing.Point(45, 110)
        Me.LblKin2Sonkin.Text = "損金（円）"
        Me.LblKin2Sonkin.Name = "LblKin2Sonkin"
        Me.LblKin2Sonkin.Size = New System.Drawing.Size(140, 16)
        Me.LblKin2Sonkin.TabIndex = 4
        '
        'NumericUpDownKin2Sonkin
        '
        Me.NumericUpDownKin2Sonkin.Location = New System.Drawing.Point(200, 107)
        Me.NumericUpDownKin2Sonkin.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownKin2Sonkin.Maximum = New Decimal(New Integer() {9999900, 0, 0, 0})
        Me.NumericUpDownKin2Sonkin.ThousandsSeparator = True
        Me.NumericUpDownKin2Sonkin.Name = "NumericUpDownKin2Sonkin"
        Me.NumericUpDownKin2Sonkin.Size = New System.Drawing.Size(120, 24)
        Me.NumericUpDownKin2Sonkin.TabIndex = 5
        '
        'BtnKin2Sonkin
        '
        Me.BtnKin2Sonkin.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnKin2Sonkin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnKin2Sonkin.Location = New System.Drawing.Point(326, 105)
        Me.BtnKin2Sonkin.Text = "収支表から"
        Me.BtnKin2Sonkin.Name = "BtnKin2Sonkin"
        Me.BtnKin2Sonkin.Size = New System.Drawing.Size(84, 28)
        Me.BtnKin2Sonkin.TabIndex = 13
        Me.BtnKin2Sonkin.UseVisualStyleBackColor = True
        '
        'LblKin2
        '
        Me.LblKin2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKin2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKin2.Location = New System.Drawing.Point(45, 140)
        Me.LblKin2.Text = "目標利益（円）"
        Me.LblKin2.Name = "LblKin2"
        Me.LblKin2.Size = New System.Drawing.Size(140, 16)
        Me.LblKin2.TabIndex = 6
        '
        'NumericUpDownKin2
        '
        Me.NumericUpDownKin2.Location = New System.Drawing.Point(200, 137)
        Me.NumericUpDownKin2.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownKin2.Maximum = New Decimal(New Integer() {9999900, 0, 0, 0})
        Me.NumericUpDownKin2.ThousandsSeparator = True
        Me.NumericUpDownKin2.Name = "NumericUpDownKin2"
        Me.NumericUpDownKin2.Size = New System.Drawing.Size(120, 24)
        Me.NumericUpDownKin2.TabIndex = 7
        '
        'RdoShikinHaibun3
        '
        Me.RdoShikinHaibun3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoShikinHaibun3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RdoShikinHaibun3.Location = New System.Drawing.Point(20, 175)
        Me.RdoShikinHaibun3.Text = "3：総額を配分する"
        Me.RdoShikinHaibun3.Name = "RdoShikinHaibun3"
        Me.RdoShikinHaibun3.Size = New System.Drawing.Size(320, 22)
        Me.RdoShikinHaibun3.TabIndex = 8
        '
        'LblKin3
        '
        Me.LblKin3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKin3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKin3.Location = New System.Drawing.Point(45, 205)
        Me.LblKin3.Text = "総額（円）"
        Me.LblKin3.Name = "LblKin3"
        Me.LblKin3.Size = New System.Drawing.Size(140, 16)
        Me.LblKin3.TabIndex = 9
        '
        'NumericUpDownKin3
        '
        Me.NumericUpDownKin3.Location = New System.Drawing.Point(200, 202)
        Me.NumericUpDownKin3.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownKin3.Maximum = New Decimal(New Integer() {9999900, 0, 0, 0})
        Me.NumericUpDownKin3.ThousandsSeparator = True
        Me.NumericUpDownKin3.Name = "NumericUpDownKin3"
        Me.NumericUpDownKin3.Size = New System.Drawing.Size(120, 24)
        Me.NumericUpDownKin3.TabIndex = 10
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnOK.Location = New System.Drawing.Point(244, 245)
        Me.BtnOK.Text = "OK"
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 30)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnCancel.Location = New System.Drawing.Point(330, 245)
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(80, 30)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'ShikinHaibunForm
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(424, 290)
        Me.Controls.Add(Me.RdoShikinHaibun1)
        Me.Controls.Add(Me.LblKin1)
        Me.Controls.Add(Me.cboKin1)
        Me.Controls.Add(Me.RdoShikinHaibun2)
        Me.Controls.Add(Me.LblKin2Sonkin)
        Me.Controls.Add(Me.NumericUpDownKin2Sonkin)
        Me.Controls.Add(Me.BtnKin2Sonkin)
        Me.Controls.Add(Me.LblKin2)
        Me.Controls.Add(Me.NumericUpDownKin2)
        Me.Controls.Add(Me.RdoShikinHaibun3)
        Me.Controls.Add(Me.LblKin3)
        Me.Controls.Add(Me.NumericUpDownKin3)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShikinHaibunForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "資金配分"
        CType(Me.NumericUpDownKin2Sonkin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownKin2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownKin3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RdoShikinHaibun1 As RadioButton
    Friend WithEvents LblKin1 As Label
    Friend WithEvents cboKin1 As ComboBox
    Friend WithEvents RdoShikinHaibun2 As RadioButton
    Friend WithEvents LblKin2Sonkin As Label
    Friend WithEvents NumericUpDownKin2Sonkin As NumericUpDown
    Friend WithEvents BtnKin2Sonkin As Button
    Friend WithEvents LblKin2 As Label
    Friend WithEvents NumericUpDownKin2 As NumericUpDown
    Friend WithEvents RdoShikinHaibun3 As RadioButton
    Friend WithEvents LblKin3 As Label
    Friend WithEvents NumericUpDownKin3 As NumericUpDown
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
End Class
