<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OriginalIndexNumberSetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OriginalIndexNumberSetForm))
        Me.C1FlexGridJyuniPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnZeroSet = New System.Windows.Forms.Button()
        Me.C1FlexGridTeibanPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1FlexGridKyubetsuPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1FlexGridSexPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1FlexGridFLPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1FlexGridValFromToPoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1FlexGridTenjiShinnyuCoursePoint = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.C1FlexGridJyuniPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridTeibanPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridKyubetsuPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridSexPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridFLPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridValFromToPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridTenjiShinnyuCoursePoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1FlexGridJyuniPoint
        '
        Me.C1FlexGridJyuniPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridJyuniPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridJyuniPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridJyuniPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridJyuniPoint.Location = New System.Drawing.Point(19, 19)
        Me.C1FlexGridJyuniPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridJyuniPoint.Name = "C1FlexGridJyuniPoint"
        Me.C1FlexGridJyuniPoint.Size = New System.Drawing.Size(87, 554)
        Me.C1FlexGridJyuniPoint.StyleInfo = resources.GetString("C1FlexGridJyuniPoint.StyleInfo")
        Me.C1FlexGridJyuniPoint.TabIndex = 0
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(994, 719)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(85, 30)
        Me.BtnCancel.TabIndex = 0
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(1087, 719)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(85, 30)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnZeroSet
        '
        Me.BtnZeroSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnZeroSet.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnZeroSet.Location = New System.Drawing.Point(12, 719)
        Me.BtnZeroSet.Name = "BtnZeroSet"
        Me.BtnZeroSet.Size = New System.Drawing.Size(107, 30)
        Me.BtnZeroSet.TabIndex = 0
        Me.BtnZeroSet.Text = "ゼロ初期化"
        Me.BtnZeroSet.UseVisualStyleBackColor = True
        Me.BtnZeroSet.Visible = False
        '
        'C1FlexGridTeibanPoint
        '
        Me.C1FlexGridTeibanPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridTeibanPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridTeibanPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridTeibanPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridTeibanPoint.Location = New System.Drawing.Point(195, 19)
        Me.C1FlexGridTeibanPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridTeibanPoint.Name = "C1FlexGridTeibanPoint"
        Me.C1FlexGridTeibanPoint.Size = New System.Drawing.Size(87, 165)
        Me.C1FlexGridTeibanPoint.StyleInfo = resources.GetString("C1FlexGridTeibanPoint.StyleInfo")
        Me.C1FlexGridTeibanPoint.TabIndex = 0
        '
        'C1FlexGridKyubetsuPoint
        '
        Me.C1FlexGridKyubetsuPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridKyubetsuPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridKyubetsuPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridKyubetsuPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridKyubetsuPoint.Location = New System.Drawing.Point(195, 204)
        Me.C1FlexGridKyubetsuPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridKyubetsuPoint.Name = "C1FlexGridKyubetsuPoint"
        Me.C1FlexGridKyubetsuPoint.Size = New System.Drawing.Size(87, 165)
        Me.C1FlexGridKyubetsuPoint.StyleInfo = resources.GetString("C1FlexGridKyubetsuPoint.StyleInfo")
        Me.C1FlexGridKyubetsuPoint.TabIndex = 0
        '
        'C1FlexGridSexPoint
        '
        Me.C1FlexGridSexPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridSexPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridSexPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridSexPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridSexPoint.Location = New System.Drawing.Point(195, 389)
        Me.C1FlexGridSexPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridSexPoint.Name = "C1FlexGridSexPoint"
        Me.C1FlexGridSexPoint.Size = New System.Drawing.Size(87, 165)
        Me.C1FlexGridSexPoint.StyleInfo = resources.GetString("C1FlexGridSexPoint.StyleInfo")
        Me.C1FlexGridSexPoint.TabIndex = 0
        '
        'C1FlexGridFLPoint
        '
        Me.C1FlexGridFLPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridFLPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridFLPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridFLPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridFLPoint.Location = New System.Drawing.Point(195, 574)
        Me.C1FlexGridFLPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridFLPoint.Name = "C1FlexGridFLPoint"
        Me.C1FlexGridFLPoint.Size = New System.Drawing.Size(87, 165)
        Me.C1FlexGridFLPoint.StyleInfo = resources.GetString("C1FlexGridFLPoint.StyleInfo")
        Me.C1FlexGridFLPoint.TabIndex = 0
        '
        'C1FlexGridValFromToPoint
        '
        Me.C1FlexGridValFromToPoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridValFromToPoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridValFromToPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridValFromToPoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridValFromToPoint.Location = New System.Drawing.Point(994, 19)
        Me.C1FlexGridValFromToPoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridValFromToPoint.Name = "C1FlexGridValFromToPoint"
        Me.C1FlexGridValFromToPoint.Size = New System.Drawing.Size(87, 554)
        Me.C1FlexGridValFromToPoint.StyleInfo = resources.GetString("C1FlexGridValFromToPoint.StyleInfo")
        Me.C1FlexGridValFromToPoint.TabIndex = 0
        Me.C1FlexGridValFromToPoint.Visible = False
        '
        'C1FlexGridTenjiShinnyuCoursePoint
        '
        Me.C1FlexGridTenjiShinnyuCoursePoint.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1FlexGridTenjiShinnyuCoursePoint.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGridTenjiShinnyuCoursePoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGridTenjiShinnyuCoursePoint.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.C1FlexGridTenjiShinnyuCoursePoint.Location = New System.Drawing.Point(347, 19)
        Me.C1FlexGridTenjiShinnyuCoursePoint.Margin = New System.Windows.Forms.Padding(10)
        Me.C1FlexGridTenjiShinnyuCoursePoint.Name = "C1FlexGridTenjiShinnyuCoursePoint"
        Me.C1FlexGridTenjiShinnyuCoursePoint.Size = New System.Drawing.Size(87, 165)
        Me.C1FlexGridTenjiShinnyuCoursePoint.StyleInfo = resources.GetString("C1FlexGridTenjiShinnyuCoursePoint.StyleInfo")
        Me.C1FlexGridTenjiShinnyuCoursePoint.TabIndex = 0
        '
        'OriginalIndexNumberSetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 761)
        Me.Controls.Add(Me.C1FlexGridTenjiShinnyuCoursePoint)
        Me.Controls.Add(Me.C1FlexGridValFromToPoint)
        Me.Controls.Add(Me.C1FlexGridFLPoint)
        Me.Controls.Add(Me.C1FlexGridSexPoint)
        Me.Controls.Add(Me.C1FlexGridKyubetsuPoint)
        Me.Controls.Add(Me.C1FlexGridTeibanPoint)
        Me.Controls.Add(Me.C1FlexGridJyuniPoint)
        Me.Controls.Add(Me.BtnZeroSet)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Name = "OriginalIndexNumberSetForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EnvSetForm2Sub"
        CType(Me.C1FlexGridJyuniPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridTeibanPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridKyubetsuPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridSexPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridFLPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridValFromToPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridTenjiShinnyuCoursePoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1FlexGridJyuniPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnZeroSet As Button
    Friend WithEvents C1FlexGridTeibanPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridKyubetsuPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridSexPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridFLPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridValFromToPoint As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridTenjiShinnyuCoursePoint As C1.Win.C1FlexGrid.C1FlexGrid
End Class
