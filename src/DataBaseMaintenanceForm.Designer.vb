Partial Class DataBaseMaintenanceForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lstvwDB = New System.Windows.Forms.ListView()
        Me.BtnInitDB = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstvwDB
        '
        Me.lstvwDB.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstvwDB.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstvwDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstvwDB.BackColor = System.Drawing.Color.White
        Me.lstvwDB.BackgroundImageTiled = True
        Me.lstvwDB.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstvwDB.ForeColor = System.Drawing.Color.Black
        Me.lstvwDB.FullRowSelect = True
        Me.lstvwDB.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstvwDB.HideSelection = False
        Me.lstvwDB.Location = New System.Drawing.Point(12, 12)
        Me.lstvwDB.MultiSelect = False
        Me.lstvwDB.Name = "lstvwDB"
        Me.lstvwDB.Size = New System.Drawing.Size(500, 239)
        Me.lstvwDB.TabIndex = 0
        Me.lstvwDB.UseCompatibleStateImageBehavior = False
        Me.lstvwDB.View = System.Windows.Forms.View.Details
        '
        'BtnInitDB
        '
        Me.BtnInitDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnInitDB.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnInitDB.Location = New System.Drawing.Point(346, 268)
        Me.BtnInitDB.Name = "BtnInitDB"
        Me.BtnInitDB.Size = New System.Drawing.Size(80, 30)
        Me.BtnInitDB.TabIndex = 0
        Me.BtnInitDB.Text = "初期化実行"
        Me.BtnInitDB.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(432, 268)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(80, 30)
        Me.BtnCancel.TabIndex = 0
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'DataBaseMaintenanceForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(524, 310)
        Me.Controls.Add(Me.BtnInitDB)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.lstvwDB)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(540, 290)
        Me.Name = "DataBaseMaintenanceForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データベース"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstvwDB As ListView
    Friend WithEvents BtnInitDB As Button
    Friend WithEvents BtnCancel As Button
End Class
