<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginSetForm
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnSetei = New System.Windows.Forms.Button
        Me.TxtAnshoNo1 = New System.Windows.Forms.TextBox
        Me.LblAnshoNo = New System.Windows.Forms.Label
        Me.TxtKanyushaNo1 = New System.Windows.Forms.TextBox
        Me.LblKanyushaNo = New System.Windows.Forms.Label
        Me.TxtNinsyoPassword1 = New System.Windows.Forms.TextBox
        Me.TxtTohyoPassword1 = New System.Windows.Forms.TextBox
        Me.LblTohyoPassword = New System.Windows.Forms.Label
        Me.LblNinsyoPassword = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtAnshoNo2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtKanyushaNo2 = New System.Windows.Forms.TextBox
        Me.TxtTohyoPassword2 = New System.Windows.Forms.TextBox
        Me.TxtNinsyoPassword2 = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtAnshoNo3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtKanyushaNo3 = New System.Windows.Forms.TextBox
        Me.TxtTohyoPassword3 = New System.Windows.Forms.TextBox
        Me.TxtNinsyoPassword3 = New System.Windows.Forms.TextBox
        Me.RdoLoginInfo1 = New System.Windows.Forms.RadioButton
        Me.RdoLoginInfo2 = New System.Windows.Forms.RadioButton
        Me.RdoLoginInfo3 = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtBiko1 = New System.Windows.Forms.TextBox
        Me.TxtBiko2 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtBiko3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.RdoDsp2 = New System.Windows.Forms.RadioButton
        Me.RdoDsp1 = New System.Windows.Forms.RadioButton
        Me.BtnClose = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSetei
        '
        Me.BtnSetei.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSetei.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnSetei.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSetei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSetei.Location = New System.Drawing.Point(366, 562)
        Me.BtnSetei.Name = "BtnSetei"
        Me.BtnSetei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnSetei.Size = New System.Drawing.Size(80, 30)
        Me.BtnSetei.TabIndex = 0
        Me.BtnSetei.Text = "設定"
        Me.BtnSetei.UseVisualStyleBackColor = True
        '
        'TxtAnshoNo1
        '
        Me.TxtAnshoNo1.AcceptsReturn = True
        Me.TxtAnshoNo1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAnshoNo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAnshoNo1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAnshoNo1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtAnshoNo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAnshoNo1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtAnshoNo1.Location = New System.Drawing.Point(134, 55)
        Me.TxtAnshoNo1.MaxLength = 0
        Me.TxtAnshoNo1.Name = "TxtAnshoNo1"
        Me.TxtAnshoNo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAnshoNo1.Size = New System.Drawing.Size(134, 27)
        Me.TxtAnshoNo1.TabIndex = 0
        '
        'LblAnshoNo
        '
        Me.LblAnshoNo.AutoSize = True
        Me.LblAnshoNo.BackColor = System.Drawing.Color.Transparent
        Me.LblAnshoNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAnshoNo.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblAnshoNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAnshoNo.Location = New System.Drawing.Point(23, 60)
        Me.LblAnshoNo.Name = "LblAnshoNo"
        Me.LblAnshoNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAnshoNo.Size = New System.Drawing.Size(55, 16)
        Me.LblAnshoNo.TabIndex = 0
        Me.LblAnshoNo.Text = "暗証番号"
        Me.LblAnshoNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtKanyushaNo1
        '
        Me.TxtKanyushaNo1.AcceptsReturn = True
        Me.TxtKanyushaNo1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtKanyushaNo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKanyushaNo1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKanyushaNo1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtKanyushaNo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtKanyushaNo1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtKanyushaNo1.Location = New System.Drawing.Point(134, 20)
        Me.TxtKanyushaNo1.MaxLength = 0
        Me.TxtKanyushaNo1.Name = "TxtKanyushaNo1"
        Me.TxtKanyushaNo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKanyushaNo1.Size = New System.Drawing.Size(134, 27)
        Me.TxtKanyushaNo1.TabIndex = 0
        '
        'LblKanyushaNo
        '
        Me.LblKanyushaNo.AutoSize = True
        Me.LblKanyushaNo.BackColor = System.Drawing.Color.Transparent
        Me.LblKanyushaNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblKanyushaNo.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblKanyushaNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblKanyushaNo.Location = New System.Drawing.Point(23, 25)
        Me.LblKanyushaNo.Name = "LblKanyushaNo"
        Me.LblKanyushaNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblKanyushaNo.Size = New System.Drawing.Size(67, 16)
        Me.LblKanyushaNo.TabIndex = 0
        Me.LblKanyushaNo.Text = "加入者番号"
        Me.LblKanyushaNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtNinsyoPassword1
        '
        Me.TxtNinsyoPassword1.AcceptsReturn = True
        Me.TxtNinsyoPassword1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNinsyoPassword1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNinsyoPassword1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNinsyoPassword1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtNinsyoPassword1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNinsyoPassword1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtNinsyoPassword1.Location = New System.Drawing.Point(134, 90)
        Me.TxtNinsyoPassword1.MaxLength = 0
        Me.TxtNinsyoPassword1.Name = "TxtNinsyoPassword1"
        Me.TxtNinsyoPassword1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNinsyoPassword1.Size = New System.Drawing.Size(134, 27)
        Me.TxtNinsyoPassword1.TabIndex = 0
        '
        'TxtTohyoPassword1
        '
        Me.TxtTohyoPassword1.AcceptsReturn = True
        Me.TxtTohyoPassword1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTohyoPassword1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTohyoPassword1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTohyoPassword1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTohyoPassword1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTohyoPassword1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtTohyoPassword1.Location = New System.Drawing.Point(134, 125)
        Me.TxtTohyoPassword1.MaxLength = 0
        Me.TxtTohyoPassword1.Name = "TxtTohyoPassword1"
        Me.TxtTohyoPassword1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTohyoPassword1.Size = New System.Drawing.Size(134, 27)
        Me.TxtTohyoPassword1.TabIndex = 0
        '
        'LblTohyoPassword
        '
        Me.LblTohyoPassword.AutoSize = True
        Me.LblTohyoPassword.BackColor = System.Drawing.Color.Transparent
        Me.LblTohyoPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTohyoPassword.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTohyoPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTohyoPassword.Location = New System.Drawing.Point(23, 130)
        Me.LblTohyoPassword.Name = "LblTohyoPassword"
        Me.LblTohyoPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTohyoPassword.Size = New System.Drawing.Size(103, 16)
        Me.LblTohyoPassword.TabIndex = 0
        Me.LblTohyoPassword.Text = "投票用パスワード"
        Me.LblTohyoPassword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblNinsyoPassword
        '
        Me.LblNinsyoPassword.AutoSize = True
        Me.LblNinsyoPassword.BackColor = System.Drawing.Color.Transparent
        Me.LblNinsyoPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNinsyoPassword.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblNinsyoPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNinsyoPassword.Location = New System.Drawing.Point(23, 95)
        Me.LblNinsyoPassword.Name = "LblNinsyoPassword"
        Me.LblNinsyoPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNinsyoPassword.Size = New System.Drawing.Size(103, 16)
        Me.LblNinsyoPassword.TabIndex = 0
        Me.LblNinsyoPassword.Text = "認証用パスワード"
        Me.LblNinsyoPassword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblKanyushaNo)
        Me.GroupBox1.Controls.Add(Me.TxtAnshoNo1)
        Me.GroupBox1.Controls.Add(Me.LblNinsyoPassword)
        Me.GroupBox1.Controls.Add(Me.LblAnshoNo)
        Me.GroupBox1.Controls.Add(Me.LblTohyoPassword)
        Me.GroupBox1.Controls.Add(Me.TxtKanyushaNo1)
        Me.GroupBox1.Controls.Add(Me.TxtTohyoPassword1)
        Me.GroupBox1.Controls.Add(Me.TxtNinsyoPassword1)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(238, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 160)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ログイン情報１"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TxtAnshoNo2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TxtKanyushaNo2)
        Me.GroupBox2.Controls.Add(Me.TxtTohyoPassword2)
        Me.GroupBox2.Controls.Add(Me.TxtNinsyoPassword2)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(238, 188)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 160)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ログイン情報２"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(23, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(67, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "加入者番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtAnshoNo2
        '
        Me.TxtAnshoNo2.AcceptsReturn = True
        Me.TxtAnshoNo2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAnshoNo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAnshoNo2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAnshoNo2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtAnshoNo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAnshoNo2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtAnshoNo2.Location = New System.Drawing.Point(134, 55)
        Me.TxtAnshoNo2.MaxLength = 0
        Me.TxtAnshoNo2.Name = "TxtAnshoNo2"
        Me.TxtAnshoNo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAnshoNo2.Size = New System.Drawing.Size(134, 27)
        Me.TxtAnshoNo2.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(23, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "認証用パスワード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(23, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "暗証番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(23, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(103, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "投票用パスワード"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtKanyushaNo2
        '
        Me.TxtKanyushaNo2.AcceptsReturn = True
        Me.TxtKanyushaNo2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtKanyushaNo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKanyushaNo2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKanyushaNo2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtKanyushaNo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtKanyushaNo2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtKanyushaNo2.Location = New System.Drawing.Point(134, 20)
        Me.TxtKanyushaNo2.MaxLength = 0
        Me.TxtKanyushaNo2.Name = "TxtKanyushaNo2"
        Me.TxtKanyushaNo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKanyushaNo2.Size = New System.Drawing.Size(134, 27)
        Me.TxtKanyushaNo2.TabIndex = 0
        '
        'TxtTohyoPassword2
        '
        Me.TxtTohyoPassword2.AcceptsReturn = True
        Me.TxtTohyoPassword2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTohyoPassword2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTohyoPassword2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTohyoPassword2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTohyoPassword2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTohyoPassword2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtTohyoPassword2.Location = New System.Drawing.Point(134, 125)
        Me.TxtTohyoPassword2.MaxLength = 0
        Me.TxtTohyoPassword2.Name = "TxtTohyoPassword2"
        Me.TxtTohyoPassword2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTohyoPassword2.Size = New System.Drawing.Size(134, 27)
        Me.TxtTohyoPassword2.TabIndex = 0
        '
        'TxtNinsyoPassword2
        '
        Me.TxtNinsyoPassword2.AcceptsReturn = True
        Me.TxtNinsyoPassword2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNinsyoPassword2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNinsyoPassword2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNinsyoPassword2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtNinsyoPassword2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNinsyoPassword2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtNinsyoPassword2.Location = New System.Drawing.Point(134, 90)
        Me.TxtNinsyoPassword2.MaxLength = 0
        Me.TxtNinsyoPassword2.Name = "TxtNinsyoPassword2"
        Me.TxtNinsyoPassword2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNinsyoPassword2.Size = New System.Drawing.Size(134, 27)
        Me.TxtNinsyoPassword2.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TxtAnshoNo3)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TxtKanyushaNo3)
        Me.GroupBox3.Controls.Add(Me.TxtTohyoPassword3)
        Me.GroupBox3.Controls.Add(Me.TxtNinsyoPassword3)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(238, 364)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(280, 160)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ログイン情報３"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(23, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(67, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "加入者番号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtAnshoNo3
        '
        Me.TxtAnshoNo3.AcceptsReturn = True
        Me.TxtAnshoNo3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAnshoNo3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAnshoNo3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAnshoNo3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtAnshoNo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAnshoNo3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtAnshoNo3.Location = New System.Drawing.Point(134, 55)
        Me.TxtAnshoNo3.MaxLength = 0
        Me.TxtAnshoNo3.Name = "TxtAnshoNo3"
        Me.TxtAnshoNo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAnshoNo3.Size = New System.Drawing.Size(134, 27)
        Me.TxtAnshoNo3.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(23, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(103, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "認証用パスワード"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(23, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(55, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "暗証番号"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(23, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(103, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "投票用パスワード"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtKanyushaNo3
        '
        Me.TxtKanyushaNo3.AcceptsReturn = True
        Me.TxtKanyushaNo3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtKanyushaNo3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKanyushaNo3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKanyushaNo3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtKanyushaNo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtKanyushaNo3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtKanyushaNo3.Location = New System.Drawing.Point(134, 20)
        Me.TxtKanyushaNo3.MaxLength = 0
        Me.TxtKanyushaNo3.Name = "TxtKanyushaNo3"
        Me.TxtKanyushaNo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKanyushaNo3.Size = New System.Drawing.Size(134, 27)
        Me.TxtKanyushaNo3.TabIndex = 0
        '
        'TxtTohyoPassword3
        '
        Me.TxtTohyoPassword3.AcceptsReturn = True
        Me.TxtTohyoPassword3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTohyoPassword3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTohyoPassword3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTohyoPassword3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTohyoPassword3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTohyoPassword3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtTohyoPassword3.Location = New System.Drawing.Point(134, 125)
        Me.TxtTohyoPassword3.MaxLength = 0
        Me.TxtTohyoPassword3.Name = "TxtTohyoPassword3"
        Me.TxtTohyoPassword3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTohyoPassword3.Size = New System.Drawing.Size(134, 27)
        Me.TxtTohyoPassword3.TabIndex = 0
        '
        'TxtNinsyoPassword3
        '
        Me.TxtNinsyoPassword3.AcceptsReturn = True
        Me.TxtNinsyoPassword3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNinsyoPassword3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNinsyoPassword3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNinsyoPassword3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtNinsyoPassword3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNinsyoPassword3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtNinsyoPassword3.Location = New System.Drawing.Point(134, 90)
        Me.TxtNinsyoPassword3.MaxLength = 0
        Me.TxtNinsyoPassword3.Name = "TxtNinsyoPassword3"
        Me.TxtNinsyoPassword3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNinsyoPassword3.Size = New System.Drawing.Size(134, 27)
        Me.TxtNinsyoPassword3.TabIndex = 0
        '
        'RdoLoginInfo1
        '
        Me.RdoLoginInfo1.AutoSize = True
        Me.RdoLoginInfo1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoLoginInfo1.Location = New System.Drawing.Point(22, 12)
        Me.RdoLoginInfo1.Name = "RdoLoginInfo1"
        Me.RdoLoginInfo1.Size = New System.Drawing.Size(108, 20)
        Me.RdoLoginInfo1.TabIndex = 0
        Me.RdoLoginInfo1.TabStop = True
        Me.RdoLoginInfo1.Text = "ログイン情報１"
        Me.RdoLoginInfo1.UseVisualStyleBackColor = True
        '
        'RdoLoginInfo2
        '
        Me.RdoLoginInfo2.AutoSize = True
        Me.RdoLoginInfo2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoLoginInfo2.Location = New System.Drawing.Point(22, 188)
        Me.RdoLoginInfo2.Name = "RdoLoginInfo2"
        Me.RdoLoginInfo2.Size = New System.Drawing.Size(108, 20)
        Me.RdoLoginInfo2.TabIndex = 0
        Me.RdoLoginInfo2.TabStop = True
        Me.RdoLoginInfo2.Text = "ログイン情報２"
        Me.RdoLoginInfo2.UseVisualStyleBackColor = True
        '
        'RdoLoginInfo3
        '
        Me.RdoLoginInfo3.AutoSize = True
        Me.RdoLoginInfo3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoLoginInfo3.Location = New System.Drawing.Point(22, 364)
        Me.RdoLoginInfo3.Name = "RdoLoginInfo3"
        Me.RdoLoginInfo3.Size = New System.Drawing.Size(108, 20)
        Me.RdoLoginInfo3.TabIndex = 0
        Me.RdoLoginInfo3.TabStop = True
        Me.RdoLoginInfo3.Text = "ログイン情報３"
        Me.RdoLoginInfo3.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(39, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(31, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "備考"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtBiko1
        '
        Me.TxtBiko1.AcceptsReturn = True
        Me.TxtBiko1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBiko1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBiko1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBiko1.Enabled = False
        Me.TxtBiko1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBiko1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBiko1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtBiko1.Location = New System.Drawing.Point(76, 38)
        Me.TxtBiko1.MaxLength = 0
        Me.TxtBiko1.Name = "TxtBiko1"
        Me.TxtBiko1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBiko1.Size = New System.Drawing.Size(134, 27)
        Me.TxtBiko1.TabIndex = 0
        '
        'TxtBiko2
        '
        Me.TxtBiko2.AcceptsReturn = True
        Me.TxtBiko2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBiko2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBiko2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBiko2.Enabled = False
        Me.TxtBiko2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBiko2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBiko2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtBiko2.Location = New System.Drawing.Point(76, 214)
        Me.TxtBiko2.MaxLength = 0
        Me.TxtBiko2.Name = "TxtBiko2"
        Me.TxtBiko2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBiko2.Size = New System.Drawing.Size(134, 27)
        Me.TxtBiko2.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(39, 219)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(31, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "備考"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtBiko3
        '
        Me.TxtBiko3.AcceptsReturn = True
        Me.TxtBiko3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBiko3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBiko3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBiko3.Enabled = False
        Me.TxtBiko3.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBiko3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBiko3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtBiko3.Location = New System.Drawing.Point(76, 390)
        Me.TxtBiko3.MaxLength = 0
        Me.TxtBiko3.Name = "TxtBiko3"
        Me.TxtBiko3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBiko3.Size = New System.Drawing.Size(134, 27)
        Me.TxtBiko3.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(39, 395)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(31, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "備考"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RdoDsp2
        '
        Me.RdoDsp2.AutoSize = True
        Me.RdoDsp2.BackColor = System.Drawing.Color.Transparent
        Me.RdoDsp2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoDsp2.ForeColor = System.Drawing.Color.Black
        Me.RdoDsp2.Location = New System.Drawing.Point(83, 18)
        Me.RdoDsp2.Name = "RdoDsp2"
        Me.RdoDsp2.Size = New System.Drawing.Size(61, 20)
        Me.RdoDsp2.TabIndex = 0
        Me.RdoDsp2.Text = "非表示"
        Me.RdoDsp2.UseVisualStyleBackColor = False
        '
        'RdoDsp1
        '
        Me.RdoDsp1.AutoSize = True
        Me.RdoDsp1.BackColor = System.Drawing.Color.Transparent
        Me.RdoDsp1.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdoDsp1.ForeColor = System.Drawing.Color.Black
        Me.RdoDsp1.Location = New System.Drawing.Point(26, 18)
        Me.RdoDsp1.Name = "RdoDsp1"
        Me.RdoDsp1.Size = New System.Drawing.Size(49, 20)
        Me.RdoDsp1.TabIndex = 0
        Me.RdoDsp1.Text = "表示"
        Me.RdoDsp1.UseVisualStyleBackColor = False
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnClose.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.Black
        Me.BtnClose.Location = New System.Drawing.Point(452, 562)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnClose.Size = New System.Drawing.Size(80, 30)
        Me.BtnClose.TabIndex = 161
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RdoDsp1)
        Me.GroupBox4.Controls.Add(Me.RdoDsp2)
        Me.GroupBox4.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 546)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(174, 45)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'LoginSetForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(544, 603)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.TxtBiko3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtBiko2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TxtBiko1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.RdoLoginInfo3)
        Me.Controls.Add(Me.RdoLoginInfo2)
        Me.Controls.Add(Me.RdoLoginInfo1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnSetei)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginSetForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ログイン情報"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSetei As System.Windows.Forms.Button
    Friend WithEvents TxtAnshoNo1 As System.Windows.Forms.TextBox
    Friend WithEvents LblAnshoNo As System.Windows.Forms.Label
    Friend WithEvents TxtKanyushaNo1 As System.Windows.Forms.TextBox
    Friend WithEvents LblKanyushaNo As System.Windows.Forms.Label
    Friend WithEvents TxtNinsyoPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTohyoPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents LblTohyoPassword As System.Windows.Forms.Label
    Friend WithEvents LblNinsyoPassword As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtAnshoNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtKanyushaNo2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTohyoPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtNinsyoPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtAnshoNo3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtKanyushaNo3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTohyoPassword3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtNinsyoPassword3 As System.Windows.Forms.TextBox
    Friend WithEvents RdoLoginInfo1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoLoginInfo2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoLoginInfo3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtBiko1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtBiko2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtBiko3 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RdoDsp2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoDsp1 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
End Class
