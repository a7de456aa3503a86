<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ShushiForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.C1FlexGridShushiHyo = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnRecord = New System.Windows.Forms.Button()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.C1FlexGridShushiHyoTotal = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.C1FlexGridShushiHyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridShushiHyoTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1FlexGridShushiHyo
        '
        Me.C1FlexGridShushiHyo.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGridShushiHyo.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridShushiHyo.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridShushiHyo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1FlexGridShushiHyo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Solid
        Me.C1FlexGridShushiHyo.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridShushiHyo.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1FlexGridShushiHyo.Location = New System.Drawing.Point(12, 12)
        Me.C1FlexGridShushiHyo.Name = "C1FlexGridShushiHyo"
        Me.C1FlexGridShushiHyo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.C1FlexGridShushiHyo.Size = New System.Drawing.Size(620, 561)
        Me.C1FlexGridShushiHyo.TabIndex = 0
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(466, 669)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 30)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClose.Location = New System.Drawing.Point(552, 669)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(80, 30)
        Me.BtnClose.TabIndex = 0
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnRecord
        '
        Me.BtnRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRecord.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnRecord.Location = New System.Drawing.Point(294, 669)
        Me.BtnRecord.Name = "BtnRecord"
        Me.BtnRecord.Size = New System.Drawing.Size(80, 30)
        Me.BtnRecord.TabIndex = 0
        Me.BtnRecord.Text = "記録する"
        Me.BtnRecord.UseVisualStyleBackColor = True
        '
        'BtnClear
        '
        Me.BtnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClear.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClear.Location = New System.Drawing.Point(380, 669)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(80, 30)
        Me.BtnClear.TabIndex = 0
        Me.BtnClear.Text = "クリアする"
        Me.BtnClear.UseVisualStyleBackColor = True
        '
        'C1FlexGridShushiHyoTotal
        '
        Me.C1FlexGridShushiHyoTotal.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGridShushiHyoTotal.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridShushiHyoTotal.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridShushiHyoTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.C1FlexGridShushiHyoTotal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.C1FlexGridShushiHyoTotal.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridShushiHyoTotal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.C1FlexGridShushiHyoTotal.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1FlexGridShushiHyoTotal.Location = New System.Drawing.Point(12, 587)
        Me.C1FlexGridShushiHyoTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.C1FlexGridShushiHyoTotal.Name = "C1FlexGridShushiHyoTotal"
        Me.C1FlexGridShushiHyoTotal.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.C1FlexGridShushiHyoTotal.Size = New System.Drawing.Size(620, 79)
        Me.C1FlexGridShushiHyoTotal.TabIndex = 0
        '
        'ShushiForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(644, 711)
        Me.Controls.Add(Me.C1FlexGridShushiHyoTotal)
        Me.Controls.Add(Me.BtnRecord)
        Me.Controls.Add(Me.BtnClear)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.C1FlexGridShushiHyo)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.Name = "ShushiForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "収支表"
        CType(Me.C1FlexGridShushiHyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridShushiHyoTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1FlexGridShushiHyo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnRecord As Button
    Friend WithEvents BtnClear As Button
    Friend WithEvents C1FlexGridShushiHyoTotal As C1.Win.C1FlexGrid.C1FlexGrid
End Class
