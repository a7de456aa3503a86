<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeriesTokutenRitsuSet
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
        Me.NumericUpDownOriginalTokuten1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten4 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten8 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten7 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten5 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten9 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownOriginalTokuten10 = New System.Windows.Forms.NumericUpDown()
        Me.ChkOriginalTokuten1 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten2 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten3 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten4 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten8 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten7 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten6 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten5 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten10 = New System.Windows.Forms.CheckBox()
        Me.ChkOriginalTokuten9 = New System.Windows.Forms.CheckBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownOriginalTokuten1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownOriginalTokuten10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericUpDownOriginalTokuten1
        '
        Me.NumericUpDownOriginalTokuten1.Enabled = False
        Me.NumericUpDownOriginalTokuten1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten1.Location = New System.Drawing.Point(84, 24)
        Me.NumericUpDownOriginalTokuten1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten1.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten1.Name = "NumericUpDownOriginalTokuten1"
        Me.NumericUpDownOriginalTokuten1.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten1.TabIndex = 0
        Me.NumericUpDownOriginalTokuten1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten2
        '
        Me.NumericUpDownOriginalTokuten2.Enabled = False
        Me.NumericUpDownOriginalTokuten2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten2.Location = New System.Drawing.Point(84, 59)
        Me.NumericUpDownOriginalTokuten2.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten2.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten2.Name = "NumericUpDownOriginalTokuten2"
        Me.NumericUpDownOriginalTokuten2.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten2.TabIndex = 0
        Me.NumericUpDownOriginalTokuten2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten4
        '
        Me.NumericUpDownOriginalTokuten4.Enabled = False
        Me.NumericUpDownOriginalTokuten4.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten4.Location = New System.Drawing.Point(84, 129)
        Me.NumericUpDownOriginalTokuten4.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten4.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten4.Name = "NumericUpDownOriginalTokuten4"
        Me.NumericUpDownOriginalTokuten4.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten4.TabIndex = 0
        Me.NumericUpDownOriginalTokuten4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten3
        '
        Me.NumericUpDownOriginalTokuten3.Enabled = False
        Me.NumericUpDownOriginalTokuten3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten3.Location = New System.Drawing.Point(84, 94)
        Me.NumericUpDownOriginalTokuten3.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten3.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten3.Name = "NumericUpDownOriginalTokuten3"
        Me.NumericUpDownOriginalTokuten3.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten3.TabIndex = 0
        Me.NumericUpDownOriginalTokuten3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten8
        '
        Me.NumericUpDownOriginalTokuten8.Enabled = False
        Me.NumericUpDownOriginalTokuten8.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten8.Location = New System.Drawing.Point(84, 269)
        Me.NumericUpDownOriginalTokuten8.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten8.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten8.Name = "NumericUpDownOriginalTokuten8"
        Me.NumericUpDownOriginalTokuten8.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten8.TabIndex = 0
        Me.NumericUpDownOriginalTokuten8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten8.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten7
        '
        Me.NumericUpDownOriginalTokuten7.Enabled = False
        Me.NumericUpDownOriginalTokuten7.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten7.Location = New System.Drawing.Point(84, 234)
        Me.NumericUpDownOriginalTokuten7.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten7.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten7.Name = "NumericUpDownOriginalTokuten7"
        Me.NumericUpDownOriginalTokuten7.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten7.TabIndex = 0
        Me.NumericUpDownOriginalTokuten7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten7.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten6
        '
        Me.NumericUpDownOriginalTokuten6.Enabled = False
        Me.NumericUpDownOriginalTokuten6.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten6.Location = New System.Drawing.Point(84, 199)
        Me.NumericUpDownOriginalTokuten6.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten6.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten6.Name = "NumericUpDownOriginalTokuten6"
        Me.NumericUpDownOriginalTokuten6.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten6.TabIndex = 0
        Me.NumericUpDownOriginalTokuten6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten6.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten5
        '
        Me.NumericUpDownOriginalTokuten5.Enabled = False
        Me.NumericUpDownOriginalTokuten5.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten5.Location = New System.Drawing.Point(84, 164)
        Me.NumericUpDownOriginalTokuten5.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten5.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten5.Name = "NumericUpDownOriginalTokuten5"
        Me.NumericUpDownOriginalTokuten5.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten5.TabIndex = 0
        Me.NumericUpDownOriginalTokuten5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten5.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten9
        '
        Me.NumericUpDownOriginalTokuten9.Enabled = False
        Me.NumericUpDownOriginalTokuten9.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten9.Location = New System.Drawing.Point(84, 304)
        Me.NumericUpDownOriginalTokuten9.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten9.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten9.Name = "NumericUpDownOriginalTokuten9"
        Me.NumericUpDownOriginalTokuten9.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten9.TabIndex = 0
        Me.NumericUpDownOriginalTokuten9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten9.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownOriginalTokuten10
        '
        Me.NumericUpDownOriginalTokuten10.Enabled = False
        Me.NumericUpDownOriginalTokuten10.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownOriginalTokuten10.Location = New System.Drawing.Point(84, 339)
        Me.NumericUpDownOriginalTokuten10.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownOriginalTokuten10.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDownOriginalTokuten10.Name = "NumericUpDownOriginalTokuten10"
        Me.NumericUpDownOriginalTokuten10.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDownOriginalTokuten10.TabIndex = 0
        Me.NumericUpDownOriginalTokuten10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownOriginalTokuten10.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ChkOriginalTokuten1
        '
        Me.ChkOriginalTokuten1.AutoSize = True
        Me.ChkOriginalTokuten1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten1.Location = New System.Drawing.Point(28, 25)
        Me.ChkOriginalTokuten1.Name = "ChkOriginalTokuten1"
        Me.ChkOriginalTokuten1.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten1.TabIndex = 0
        Me.ChkOriginalTokuten1.Text = "１着"
        Me.ChkOriginalTokuten1.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten2
        '
        Me.ChkOriginalTokuten2.AutoSize = True
        Me.ChkOriginalTokuten2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten2.Location = New System.Drawing.Point(28, 60)
        Me.ChkOriginalTokuten2.Name = "ChkOriginalTokuten2"
        Me.ChkOriginalTokuten2.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten2.TabIndex = 0
        Me.ChkOriginalTokuten2.Text = "２着"
        Me.ChkOriginalTokuten2.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten3
        '
        Me.ChkOriginalTokuten3.AutoSize = True
        Me.ChkOriginalTokuten3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten3.Location = New System.Drawing.Point(28, 95)
        Me.ChkOriginalTokuten3.Name = "ChkOriginalTokuten3"
        Me.ChkOriginalTokuten3.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten3.TabIndex = 0
        Me.ChkOriginalTokuten3.Text = "３着"
        Me.ChkOriginalTokuten3.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten4
        '
        Me.ChkOriginalTokuten4.AutoSize = True
        Me.ChkOriginalTokuten4.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten4.Location = New System.Drawing.Point(28, 130)
        Me.ChkOriginalTokuten4.Name = "ChkOriginalTokuten4"
        Me.ChkOriginalTokuten4.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten4.TabIndex = 0
        Me.ChkOriginalTokuten4.Text = "４着"
        Me.ChkOriginalTokuten4.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten8
        '
        Me.ChkOriginalTokuten8.AutoSize = True
        Me.ChkOriginalTokuten8.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten8.Location = New System.Drawing.Point(28, 270)
        Me.ChkOriginalTokuten8.Name = "ChkOriginalTokuten8"
        Me.ChkOriginalTokuten8.Size = New System.Drawing.Size(38, 20)
        Me.ChkOriginalTokuten8.TabIndex = 0
        Me.ChkOriginalTokuten8.Text = "Ｌ"
        Me.ChkOriginalTokuten8.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten7
        '
        Me.ChkOriginalTokuten7.AutoSize = True
        Me.ChkOriginalTokuten7.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten7.Location = New System.Drawing.Point(28, 235)
        Me.ChkOriginalTokuten7.Name = "ChkOriginalTokuten7"
        Me.ChkOriginalTokuten7.Size = New System.Drawing.Size(38, 20)
        Me.ChkOriginalTokuten7.TabIndex = 0
        Me.ChkOriginalTokuten7.Text = "Ｆ"
        Me.ChkOriginalTokuten7.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten6
        '
        Me.ChkOriginalTokuten6.AutoSize = True
        Me.ChkOriginalTokuten6.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten6.Location = New System.Drawing.Point(28, 200)
        Me.ChkOriginalTokuten6.Name = "ChkOriginalTokuten6"
        Me.ChkOriginalTokuten6.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten6.TabIndex = 0
        Me.ChkOriginalTokuten6.Text = "６着"
        Me.ChkOriginalTokuten6.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten5
        '
        Me.ChkOriginalTokuten5.AutoSize = True
        Me.ChkOriginalTokuten5.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten5.Location = New System.Drawing.Point(28, 165)
        Me.ChkOriginalTokuten5.Name = "ChkOriginalTokuten5"
        Me.ChkOriginalTokuten5.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten5.TabIndex = 0
        Me.ChkOriginalTokuten5.Text = "５着"
        Me.ChkOriginalTokuten5.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten10
        '
        Me.ChkOriginalTokuten10.AutoSize = True
        Me.ChkOriginalTokuten10.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten10.Location = New System.Drawing.Point(28, 340)
        Me.ChkOriginalTokuten10.Name = "ChkOriginalTokuten10"
        Me.ChkOriginalTokuten10.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten10.TabIndex = 0
        Me.ChkOriginalTokuten10.Text = "欠場"
        Me.ChkOriginalTokuten10.UseVisualStyleBackColor = True
        '
        'ChkOriginalTokuten9
        '
        Me.ChkOriginalTokuten9.AutoSize = True
        Me.ChkOriginalTokuten9.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOriginalTokuten9.Location = New System.Drawing.Point(28, 305)
        Me.ChkOriginalTokuten9.Name = "ChkOriginalTokuten9"
        Me.ChkOriginalTokuten9.Size = New System.Drawing.Size(50, 20)
        Me.ChkOriginalTokuten9.TabIndex = 0
        Me.ChkOriginalTokuten9.Text = "失格"
        Me.ChkOriginalTokuten9.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnCancel.Location = New System.Drawing.Point(66, 396)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnCancel.Size = New System.Drawing.Size(80, 30)
        Me.BtnCancel.TabIndex = 0
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.BackColor = System.Drawing.SystemColors.Control
        Me.BtnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnOK.Location = New System.Drawing.Point(152, 396)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnOK.Size = New System.Drawing.Size(80, 30)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'SeriesTokutenRitsuSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 438)
        Me.Controls.Add(Me.ChkOriginalTokuten10)
        Me.Controls.Add(Me.ChkOriginalTokuten9)
        Me.Controls.Add(Me.ChkOriginalTokuten8)
        Me.Controls.Add(Me.ChkOriginalTokuten7)
        Me.Controls.Add(Me.ChkOriginalTokuten6)
        Me.Controls.Add(Me.ChkOriginalTokuten5)
        Me.Controls.Add(Me.ChkOriginalTokuten4)
        Me.Controls.Add(Me.ChkOriginalTokuten3)
        Me.Controls.Add(Me.ChkOriginalTokuten2)
        Me.Controls.Add(Me.ChkOriginalTokuten1)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten10)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten9)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten8)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten7)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten6)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten5)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten4)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten3)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten2)
        Me.Controls.Add(Me.NumericUpDownOriginalTokuten1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SeriesTokutenRitsuSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "今節得点率設定"
        CType(Me.NumericUpDownOriginalTokuten1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownOriginalTokuten10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NumericUpDownOriginalTokuten1 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten2 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten4 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten3 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten8 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten7 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten6 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten5 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten9 As NumericUpDown
    Friend WithEvents NumericUpDownOriginalTokuten10 As NumericUpDown
    Friend WithEvents ChkOriginalTokuten1 As CheckBox
    Friend WithEvents ChkOriginalTokuten2 As CheckBox
    Friend WithEvents ChkOriginalTokuten3 As CheckBox
    Friend WithEvents ChkOriginalTokuten4 As CheckBox
    Friend WithEvents ChkOriginalTokuten8 As CheckBox
    Friend WithEvents ChkOriginalTokuten7 As CheckBox
    Friend WithEvents ChkOriginalTokuten6 As CheckBox
    Friend WithEvents ChkOriginalTokuten5 As CheckBox
    Friend WithEvents ChkOriginalTokuten10 As CheckBox
    Friend WithEvents ChkOriginalTokuten9 As CheckBox
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOK As Button
End Class
