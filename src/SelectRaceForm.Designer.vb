<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectRaceForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.C1FlexGridRaceInfo = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.C1FlexGridRaceInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1FlexGridRaceInfo
        '
        Me.C1FlexGridRaceInfo.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGridRaceInfo.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridRaceInfo.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridRaceInfo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.C1FlexGridRaceInfo.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridRaceInfo.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.C1FlexGridRaceInfo.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1FlexGridRaceInfo.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1FlexGridRaceInfo.Location = New System.Drawing.Point(12, 12)
        Me.C1FlexGridRaceInfo.Name = "C1FlexGridRaceInfo"
        Me.C1FlexGridRaceInfo.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.C1FlexGridRaceInfo.Size = New System.Drawing.Size(300, 171)
        Me.C1FlexGridRaceInfo.TabIndex = 0
        Me.C1FlexGridRaceInfo.TabStop = False
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnClose.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnClose.Location = New System.Drawing.Point(1372, 919)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnClose.Size = New System.Drawing.Size(80, 30)
        Me.BtnClose.TabIndex = 0
        Me.BtnClose.Text = "キャンセル"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'SelectRaceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1464, 961)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.C1FlexGridRaceInfo)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectRaceForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "レース選択"
        CType(Me.C1FlexGridRaceInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents C1FlexGridRaceInfo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Timer2 As Timer
End Class
