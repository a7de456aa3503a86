<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KaijyoHaraimodoshiIchiran
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KaijyoHaraimodoshiIchiran))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.LblAlertMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripSplitButtonEnd = New System.Windows.Forms.ToolStripSplitButton()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnSaishin2 = New System.Windows.Forms.Button()
        Me.C1FlexGridProgram = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.C1FlexGridProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'LblAlertMsg
        '
        Me.LblAlertMsg.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblAlertMsg.Margin = New System.Windows.Forms.Padding(10)
        Me.LblAlertMsg.Name = "LblAlertMsg"
        Me.LblAlertMsg.Size = New System.Drawing.Size(175, 16)
        Me.LblAlertMsg.Text = "ToolStripStatusLabel1"
        '
        'ToolStripSplitButtonEnd
        '
        Me.ToolStripSplitButtonEnd.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSplitButtonEnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButtonEnd.Name = "ToolStripSplitButtonEnd"
        Me.ToolStripSplitButtonEnd.Size = New System.Drawing.Size(67, 34)
        Me.ToolStripSplitButtonEnd.Text = "終了"
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClose.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClose.Location = New System.Drawing.Point(592, 419)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(80, 30)
        Me.BtnClose.TabIndex = 0
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'BtnSaishin2
        '
        Me.BtnSaishin2.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSaishin2.Location = New System.Drawing.Point(12, 419)
        Me.BtnSaishin2.Name = "BtnSaishin2"
        Me.BtnSaishin2.Size = New System.Drawing.Size(160, 30)
        Me.BtnSaishin2.TabIndex = 0
        Me.BtnSaishin2.Text = "結果一覧最新取得"
        Me.BtnSaishin2.UseVisualStyleBackColor = True
        '
        'C1FlexGridProgram
        '
        Me.C1FlexGridProgram.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGridProgram.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridProgram.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridProgram.BackColor = System.Drawing.SystemColors.Control
        Me.C1FlexGridProgram.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridProgram.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridProgram.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.C1FlexGridProgram.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1FlexGridProgram.Location = New System.Drawing.Point(12, 12)
        Me.C1FlexGridProgram.Name = "C1FlexGridProgram"
        Me.C1FlexGridProgram.Size = New System.Drawing.Size(660, 215)
        Me.C1FlexGridProgram.StyleInfo = resources.GetString("C1FlexGridProgram.StyleInfo")
        Me.C1FlexGridProgram.TabIndex = 0
        Me.C1FlexGridProgram.Tree.LineColor = System.Drawing.Color.Lime
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "2673_16.png")
        '
        'KaijyoHaraimodoshiIchiran
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.BtnSaishin2)
        Me.Controls.Add(Me.C1FlexGridProgram)
        Me.Controls.Add(Me.BtnClose)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 500)
        Me.Name = "KaijyoHaraimodoshiIchiran"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.C1FlexGridProgram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Timer2 As Timer
    Friend WithEvents LblAlertMsg As ToolStripStatusLabel
    Friend WithEvents ToolStripSplitButtonEnd As ToolStripSplitButton
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents C1FlexGridProgram As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnSaishin2 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As ImageList
End Class
