Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid
Imports System.Drawing
Imports AppProgramAdmin
Imports BoatRaceCom
''' <summary>
''' Provides shared styling and event handling for C1FlexGrid grids. SetFlexGridCellStyle registers
''' a fixed set of named CellStyles on one grid, building some names from tables and spelling out
''' the rest. Cells are later given these styles by name, and the handlers react to those same
''' names. The mouse enter and leave handlers swap button cells between their Normal and Focus
''' styles, and OwnerDrawCell outlines button cells with a thin border. FlexGrid_BeforeEdit allows
''' editing only for cells with an input style, and GetCellValue reads any cell as text. The style
''' names are the only link between the registration code and the handlers, so registration must run
''' on a grid before the handlers can match any cell there.
''' </summary>
Module FlexGridCom
    ''' <summary>
    ''' These font settings are shared by every style below. Styles named "Big." use the BIG values
    ''' (11-point bold) instead of 9-point regular. A few styles set their own size or weight
    ''' directly.
    ''' </summary>
    Private FONT_FAMILY As String = "游ゴシック"
    ''' <summary>
    ''' Every style's Font is built from these fields when SetFlexGridCellStyle runs, and nothing in
    ''' this module assigns them afterwards. Changing one of them therefore affects only grids
    ''' registered after the change. Styles already on a grid keep the Font objects they were given.
    ''' </summary>
    Private FONT_SIZE As Single = 9
    Private FONT_STYLE As FontStyle = FontStyle.Regular
    Private FONT_FAMILY_BIG As String = "游ゴシック"
    ''' <summary>
    ''' Most Big styles take 11 points from here. Big.TitleMain pairs this size with FONT_FAMILY
    ''' rather than FONT_FAMILY_BIG, HenkanInfo1 uses a literal 16 instead, and the Mark styles pair
    ''' this size with a weight written directly in each style.
    ''' </summary>
    Private FONT_SIZE_BIG As Single = 11
    Private FONT_STYLE_BIG As FontStyle = FontStyle.Bold


    ' 背景色,文字色の配列
    Private CELL_STYLE_COLOR(,) As String = {
        {"", ""},
        {"Black", "White"},
        {"Black", "Red"},
        {"White", "Black"},
        {"White", "Red"},
        {"White", "Pink"},
        {"White", "Blue"},
        {"Red", "Black"},
        {"Red", "White"},
        {"Red", "Yellow"},
        {"Green", "Black"},
        {"Green", "White"},
        {"Blue", "Black"},
        {"Blue", "White"},
        {"Yellow", "Black"},
        {"Yellow", "Red"},
        {"Pink", "Black"},
        {"Pink", "Red"},
        {"Cyan", "Black"},
        {"Cyan", "White"},
        {"LightBlue", "Black"},
        {"LightBlue", "White"},
        {"LightGreen", "Black"},
        {"LightGreen", "Red"},
        {"LightYellow", "Black"},
        {"LightYellow", "Red"},
        {"ControlColor", "Black"},
        {"ScrollBar", "White"},
        {"Magenta", "White"},
        {"Gray", "White"},
        {"Gray", "Black"}
    }
    ' 文字アライメントの配列
    Private CELL_STYLE_ALIGNMENT() As String = {"Left", "Center", "Right"}

    ''' <summary>
    ''' This returns "" when the cell holds Nothing. Otherwise it returns ToString of the stored
    ''' value, so numeric cells come back as text formatted for the current culture.
    ''' </summary>
    Public Function GetCellValue(ByRef pFlexGrid As C1FlexGrid, ByVal pRow As Integer, ByVal pCol As Integer) As String
        Dim _Ret As String = ""
        ' The grid's default indexer is read twice here, once for the Nothing test and once for
        ' the text. The row and column are passed to it as given, with no range check in this
        ' function.
        If IsNothing(pFlexGrid(pRow, pCol)) = False Then
            ' A DBNull value is not Nothing, so it takes this path. DBNull.ToString gives an empty
            ' string, so such a cell also comes back as "". A Boolean comes back as "True" or
            ' "False".
            _Ret = pFlexGrid(pRow, pCol).ToString
        End If
        Return _Ret
    End Function

    '------------------------------------------------------------
    ' セルフォーカス制御
    '------------------------------------------------------------
    Public Sub C1FlexGrid_MouseEnterCell(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        ' Indices at or beyond the current row or column count are dropped before GetCellStyle is
        ' called. Only the upper bound is checked.
        If e.Row >= CType(sender, C1FlexGrid).Rows.Count Then Exit Sub
        If e.Col >= CType(sender, C1FlexGrid).Cols.Count Then Exit Sub
        ' The CType tests above already treat the sender as a C1FlexGrid. A handler wired to any
        ' other control would throw InvalidCastException at the first of those tests, before
        ' reaching this line.
        Dim _C1FlexGrid As C1FlexGrid = sender
        Dim _ColumnIndex As Integer = e.Col
        Dim _RowIndex As Integer = e.Row
        ' A cell that gives Nothing here has no style set, and it is left unchanged.
        Dim _StyleInfo As CellStyle = _C1FlexGrid.GetCellStyle(_RowIndex, _ColumnIndex)
        If _StyleInfo IsNot Nothing Then
            ' This swap is matched by exact name, and MouseLeaveCell does the reverse swap. The
            ' two handlers must use the same four names. If one is renamed without the other, a
            ' hovered button stays highlighted, or never lights up. Other button styles, such as
            ' DelNormalBtn and RefNormalBtn, are not matched here and keep their look on hover.
            If _StyleInfo.Name.Equals("NormalBtn") Then
                ' Example: the pointer moves onto a cell styled NormalBtn. The cell becomes
                ' FocusBtn, and on its next repaint OwnerDrawCell draws the FocusBtn image with a
                ' Blue border instead of a LightBlue one.
                _C1FlexGrid.SetCellStyle(_RowIndex, _ColumnIndex, "FocusBtn")
            ElseIf _StyleInfo.Name.Equals("Big.NormalBtn") Then
                ' The Big pair needs its own test because Equals is an exact match:
                ' "Big.NormalBtn" does not equal "NormalBtn". A cell of either size therefore
                ' stays at its own size when it is swapped.
                _C1FlexGrid.SetCellStyle(_RowIndex, _ColumnIndex, "Big.FocusBtn")
            End If
        End If
    End Sub

    '------------------------------------------------------------
    ' セルフォーカス制御
    '------------------------------------------------------------
    Public Sub C1FlexGrid_OwnerDrawCell(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        ' This has an effect only on grids whose DrawMode is OwnerDraw and that route
        ' OwnerDrawCell to this handler. Cells with any other style name, or with no style, are
        ' left to the grid's normal painting.
        Dim _C1FlexGrid As C1FlexGrid = sender
        Dim _ColumnIndex As Integer = e.Col
        Dim _RowIndex As Integer = e.Row
        ' The style is looked up by name on every paint of every cell that reaches this handler.
        ' Cells with no style set, or with a name not tested below, get no DrawCell call and no
        ' border from this handler.
        Dim _StyleInfo As CellStyle = _C1FlexGrid.GetCellStyle(_RowIndex, _ColumnIndex)
        If _StyleInfo IsNot Nothing Then
            ' Both names of the small pair share one branch. The two drawings differ only in pen
            ' colour, which is chosen inside the branch.
            If _StyleInfo.Name.Equals("NormalBtn") OrElse _StyleInfo.Name.Equals("FocusBtn") Then
                ' The cell is painted first with background, image and text, so the border lines
                ' drawn below land on top of it. Drawing the lines before this call would let the
                ' cell painting cover them.
                e.DrawCell(DrawCellFlags.All)
                ' Bounds is copied once, so all four lines below use the same edges for this cell.
                Dim _Bounds As Rectangle = e.Bounds
                ' One pen is created for each paint of a button cell and disposed after the fourth
                ' line. No pen is kept between paints.
                Dim _Pen As New Pen(Color.LightBlue, 1)
                If _StyleInfo.Name.Equals("NormalBtn") Then
                    _Pen.Color = Color.LightBlue
                ElseIf _StyleInfo.Name.Equals("FocusBtn") Then
                    _Pen.Color = Color.Blue
                End If
                ' The border is inset 1 pixel at the top and left and 3 pixels at the right and
                ' bottom. Example: bounds Left 0, Top 0, Right 80, Bottom 20 give a rectangle from
                ' (1,1) to (77,17). Its colour is LightBlue for a normal button and Blue for a
                ' focused one.
                Dim _MarginUp As Integer = 1
                Dim _MarginDn As Integer = 3
                ' The four calls draw the top, bottom, left and right edges, in that order. The
                ' corners meet because every end point uses one of two x values (Left+1, Right-3)
                ' and one of two y values (Top+1, Bottom-3). For bounds of Left 10, Top 40, Right
                ' 90, Bottom 60, the corners are (11,41), (87,41), (11,57) and (87,57).
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Top + _MarginUp, _Bounds.Right - _MarginDn, _Bounds.Top + _MarginUp)
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Bottom - _MarginDn, _Bounds.Right - _MarginDn, _Bounds.Bottom - _MarginDn)
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Top + _MarginUp, _Bounds.Left + _MarginUp, _Bounds.Bottom - _MarginDn)
                e.Graphics.DrawLine(_Pen, _Bounds.Right - _MarginDn, _Bounds.Top + _MarginUp, _Bounds.Right - _MarginDn, _Bounds.Bottom - _MarginDn)
                ' Disposing the pen here releases its GDI resources at the end of this paint. The
                ' next paint creates a new pen.
                _Pen.Dispose()
            ElseIf _StyleInfo.Name.Equals("Big.NormalBtn") OrElse _StyleInfo.Name.Equals("Big.FocusBtn") Then
                ' This branch repeats the small-button branch step for step, with the same order
                ' of drawing and the same insets. A change made to the border in one branch has to
                ' be copied to the other for the two sizes to look alike.
                e.DrawCell(DrawCellFlags.All)
                Dim _Bounds As Rectangle = e.Bounds
                Dim _Pen As New Pen(Color.LightBlue, 1)
                If _StyleInfo.Name.Equals("Big.NormalBtn") Then
                    _Pen.Color = Color.LightBlue
                ElseIf _StyleInfo.Name.Equals("Big.FocusBtn") Then
                    _Pen.Color = Color.Blue
                End If
                ' The insets stay at 1 and 3 pixels for the big buttons. The border keeps the same
                ' thickness and distance from the cell edge whatever the font size.
                Dim _MarginUp As Integer = 1
                Dim _MarginDn As Integer = 3
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Top + _MarginUp, _Bounds.Right - _MarginDn, _Bounds.Top + _MarginUp)
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Bottom - _MarginDn, _Bounds.Right - _MarginDn, _Bounds.Bottom - _MarginDn)
                e.Graphics.DrawLine(_Pen, _Bounds.Left + _MarginUp, _Bounds.Top + _MarginUp, _Bounds.Left + _MarginUp, _Bounds.Bottom - _MarginDn)
                e.Graphics.DrawLine(_Pen, _Bounds.Right - _MarginDn, _Bounds.Top + _MarginUp, _Bounds.Right - _MarginDn, _Bounds.Bottom - _MarginDn)
                _Pen.Dispose()
            End If
        End If
    End Sub

    '------------------------------------------------------------
    ' セルフォーカス制御
    '------------------------------------------------------------
    Public Sub C1FlexGrid_MouseLeaveCell(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        ' This undoes MouseEnterCell, so at most the cell under the pointer shows a Focus style.
        ' Only the upper bound of the indices is checked, as in MouseEnterCell.
        If e.Row >= CType(sender, C1FlexGrid).Rows.Count Then Exit Sub
        If e.Col >= CType(sender, C1FlexGrid).Cols.Count Then Exit Sub
        Dim _C1FlexGrid As C1FlexGrid = sender
        Dim _ColumnIndex As Integer = e.Col
        Dim _RowIndex As Integer = e.Row
        Dim _StyleInfo As CellStyle = _C1FlexGrid.GetCellStyle(_RowIndex, _ColumnIndex)
        If _StyleInfo IsNot Nothing Then
            ' Example: MouseEnterCell turned a NormalBtn cell into FocusBtn, and leaving the cell
            ' turns it back to NormalBtn. The test is on the name alone, so a cell set to FocusBtn
            ' by any other code is also reset to NormalBtn when the pointer leaves it.
            If _StyleInfo.Name.Equals("FocusBtn") Then
                _C1FlexGrid.SetCellStyle(_RowIndex, _ColumnIndex, "NormalBtn")
            ElseIf _StyleInfo.Name.Equals("Big.FocusBtn") Then
                ' The Big pair is restored to its own Big normal style, so a leave never changes
                ' the button's size.
                _C1FlexGrid.SetCellStyle(_RowIndex, _ColumnIndex, "Big.NormalBtn")
            End If
        End If
    End Sub

    '------------------------------------------------------------
    ' 編集可能なセルの指定
    '------------------------------------------------------------
    Public Sub FlexGrid_BeforeEdit(sender As System.Object, e As RowColEventArgs)
        ' Editing is allowed only when the cell's style name contains "Input." anywhere in it.
        ' This is a substring test, so the two "Input.CheckBox.*" styles pass as well as the three
        ' typed input styles. A style named elsewhere with "Input." inside its name would also
        ' become editable. Every Output, title, button, time and result style cancels the edit.
        Dim _C1FlexGrid As C1FlexGrid = sender
        Dim _ColumnIndex As Integer = e.Col
        Dim _RowIndex As Integer = e.Row
        ' The edit rule depends only on the style name. Data type, value and position in the grid
        ' play no part in it.
        Dim _StyleInfo As CellStyle = _C1FlexGrid.GetCellStyle(_RowIndex, _ColumnIndex)
        If Not _StyleInfo Is Nothing Then
            ' 入力用のスタイルを設定している場合は、
            ' そのセルは編集可能で、それ以外の場合は編集不可にする
            If Not _StyleInfo.Name.Contains("Input.") Then
                ' Setting Cancel stops the editor from opening, and the cell keeps its current
                ' value.
                e.Cancel = True
            End If
        Else
            ' それ以外のセルはすべて編集不可
            e.Cancel = True
        End If
    End Sub

    '------------------------------------------------------------
    ' カラーを返す
    '------------------------------------------------------------
    Public Function GetColor(pColor As String) As Color
        ' This maps the colour names used in CELL_STYLE_COLOR to colours. Any name without a
        ' branch here, including a misspelt one, falls back to Black. A new row added to the table
        ' therefore needs a matching branch, or its colour silently becomes black.
        Dim _Ret As Color = Color.Black
        ' Example: GetColor("Cyan") returns Color.Cyan, and GetColor("") returns the Black
        ' default. The empty row 0 of CELL_STYLE_COLOR would give Black for both colours, but the
        ' style loops start at index 1 and never look that row up.
        If pColor = "Black" Then
            _Ret = Color.Black
        ElseIf pColor = "White" Then
            _Ret = Color.White
        ElseIf pColor = "Red" Then
            _Ret = Color.Red
        ElseIf pColor = "Green" Then
            _Ret = Color.Green
        ElseIf pColor = "Blue" Then
            _Ret = Color.Blue
        ElseIf pColor = "Yellow" Then
            _Ret = Color.Yellow
        ElseIf pColor = "Pink" Then
            _Ret = Color.Pink
        ElseIf pColor = "Cyan" Then
            _Ret = Color.Cyan
        ElseIf pColor = "Gray" Then
            _Ret = Color.Gray
        ElseIf pColor = "LightBlue" Then
            _Ret = Color.LightBlue
        ElseIf pColor = "LightYellow" Then
            ' "LightYellow" here is not Color.LightYellow. RGB packs red in the low byte and
            ' FromOle reads it back the same way, so this gives R 255, G 255, B 192. The same
            ' value is used by Chakujyun, Big.SD and Mark0/4/5/6. DelNormalBtn and RefNormalBtn
            ' use Color.LightYellow (255, 255, 224) instead.
            _Ret = ColorTranslator.FromOle(RGB(255, 255, 192))
        ElseIf pColor = "LightGreen" Then
            ' LightGreen and LightBlue map to the named framework colours. LightYellow is the only
            ' table word given a colour built from RGB values.
            _Ret = Color.LightGreen
        ElseIf pColor = "Magenta" Then
            _Ret = Color.Magenta
        ElseIf pColor = "ControlColor" Then
            ' ControlColor and ScrollBar follow the Windows system colours, so these cells change
            ' with the user's theme.
            _Ret = SystemColors.Control
        ElseIf pColor = "ScrollBar" Then
            _Ret = SystemColors.ScrollBar
        End If
        ' A new Color value is returned on each call, so callers can use it freely. Nothing in
        ' this function depends on earlier calls.
        Return _Ret
    End Function
    '------------------------------------------------------------
    ' セルスタイルの設定
    '------------------------------------------------------------
    Public Sub SetFlexGridCellStyle(ByRef pC1FlexGrid As C1FlexGrid)

        ' This registers every named style on the grid passed in. It must run before any
        ' SetCellStyle call that uses these names, and before the hover, draw and edit handlers
        ' can match anything. A failure part way through is rethrown to the caller as is. Styles
        ' already added before the failure stay on the grid.
        Try
            ' Each row of CELL_STYLE_COLOR from index 1 gives one style, named
            ' "Output.Left.<back>.<fore>". For example, the row {"Red", "Yellow"} gives
            ' "Output.Left.Red.Yellow". The table has 31 rows, so UBound is 30 and this loop adds
            ' 30 styles. Callers must build names from exactly these colour words.
            For _idx As Integer = 1 To UBound(CELL_STYLE_COLOR, 1)
                ' Example: row 7 is {"Red", "Black"}, which gives the name "Output.Left.Red.Black"
                ' with a Red background and Black text. The name is built only from the two colour
                ' words. Two table rows with the same pair would therefore ask Styles.Add for the
                ' same name twice.
                Dim _CellStyleList = pC1FlexGrid.Styles.Add("Output.Left." & CELL_STYLE_COLOR(_idx, 0) & "." & CELL_STYLE_COLOR(_idx, 1))
                With _CellStyleList
                    ' The grid itself is changed in place through its Styles collection. The ByRef
                    ' parameter is never reassigned in this routine.
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextDirection = TextDirectionEnum.Normal
                    ' LeftCenter places text at the left and centres it vertically. The Center and
                    ' Right passes below differ from this pass only in this value and in the name
                    ' prefix.
                    .TextAlign = TextAlignEnum.LeftCenter
                    ' Both colours come from GetColor. A table word without a branch there gives
                    ' Black, so the style is still added, but with a black colour in that slot.
                    .BackColor = GetColor(CELL_STYLE_COLOR(_idx, 0))
                    .ForeColor = GetColor(CELL_STYLE_COLOR(_idx, 1))
                    ' Each style gets its own Font instance. Fonts are not shared between styles.
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
            Next
            ' This second pass runs over the same 30 rows. Example: row {"White", "Blue"} gives
            ' "Output.Center.White.Blue", with centred text in blue on white.
            For _idx As Integer = 1 To UBound(CELL_STYLE_COLOR, 1)
                Dim _CellStyleList = pC1FlexGrid.Styles.Add("Output.Center." & CELL_STYLE_COLOR(_idx, 0) & "." & CELL_STYLE_COLOR(_idx, 1))
                With _CellStyleList
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextDirection = TextDirectionEnum.Normal
                    .TextAlign = TextAlignEnum.CenterCenter
                    .BackColor = GetColor(CELL_STYLE_COLOR(_idx, 0))
                    .ForeColor = GetColor(CELL_STYLE_COLOR(_idx, 1))
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
            Next
            ' After this third pass the table has produced 90 Output styles, 30 for each alignment
            ' word.
            For _idx As Integer = 1 To UBound(CELL_STYLE_COLOR, 1)
                Dim _CellStyleList = pC1FlexGrid.Styles.Add("Output.Right." & CELL_STYLE_COLOR(_idx, 0) & "." & CELL_STYLE_COLOR(_idx, 1))
                With _CellStyleList
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextDirection = TextDirectionEnum.Normal
                    .TextAlign = TextAlignEnum.RightCenter
                    .BackColor = GetColor(CELL_STYLE_COLOR(_idx, 0))
                    .ForeColor = GetColor(CELL_STYLE_COLOR(_idx, 1))
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
            Next
            ' Big output styles are registered only for Center and Left. No "Big.Output.Right.*"
            ' name is added.
            For _idx As Integer = 1 To UBound(CELL_STYLE_COLOR, 1)
                ' These names take the BIG font fields, so their text is 11-point bold. Example:
                ' "Big.Output.Center.Yellow.Red".
                Dim _CellStyleList = pC1FlexGrid.Styles.Add("Big.Output.Center." & CELL_STYLE_COLOR(_idx, 0) & "." & CELL_STYLE_COLOR(_idx, 1))
                With _CellStyleList
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextDirection = TextDirectionEnum.Normal
                    .TextAlign = TextAlignEnum.CenterCenter
                    .BackColor = GetColor(CELL_STYLE_COLOR(_idx, 0))
                    .ForeColor = GetColor(CELL_STYLE_COLOR(_idx, 1))
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
            Next
            ' This fifth pass brings the styles built from CELL_STYLE_COLOR to 150. Every row from
            ' 1 to 30 appears once under each of the five prefixes.
            For _idx As Integer = 1 To UBound(CELL_STYLE_COLOR, 1)
                Dim _CellStyleList = pC1FlexGrid.Styles.Add("Big.Output.Left." & CELL_STYLE_COLOR(_idx, 0) & "." & CELL_STYLE_COLOR(_idx, 1))
                With _CellStyleList
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextDirection = TextDirectionEnum.Normal
                    .TextAlign = TextAlignEnum.LeftCenter
                    .BackColor = GetColor(CELL_STYLE_COLOR(_idx, 0))
                    .ForeColor = GetColor(CELL_STYLE_COLOR(_idx, 1))
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
            Next
            ' The three input styles start with "Input.", which is what FlexGrid_BeforeEdit tests
            ' for. Renaming them would stop their cells from being editable. DataType sets the
            ' type the grid converts entered text to: String, Decimal or Int32.
            Dim _StringLeft = pC1FlexGrid.Styles.Add("Input.Left.String")
            With _StringLeft
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.LeftCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.White
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Input.Right.Decimal is right-aligned and typed as Decimal. Apart from its alignment
            ' and data type it looks like Input.Left.String: black text on white with the regular
            ' font.
            Dim _DecimalRight = pC1FlexGrid.Styles.Add("Input.Right.Decimal")
            With _DecimalRight
                .DataType = GetType(System.Decimal)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.RightCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.White
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Input.Right.Integer follows the same pattern with Int32. The three input styles
            ' share their colours and font, and differ only in alignment and data type.
            Dim _IntegerRight = pC1FlexGrid.Styles.Add("Input.Right.Integer")
            With _IntegerRight
                .DataType = GetType(System.Int32)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.RightCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.White
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' NormalBtn and FocusBtn differ only in their background image. Their names are
            ' matched exactly by MouseEnterCell, MouseLeaveCell and OwnerDrawCell. BackColor is
            ' Transparent, so the stretched image fills the cell.
            Dim _NormalBtn = pC1FlexGrid.Styles.Add("NormalBtn")
            With _NormalBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                ' NormalBtn and Big.NormalBtn both draw the NormalBtn resource image, and FocusBtn
                ' and Big.FocusBtn both draw the FocusBtn image. A swap in the hover handlers
                ' therefore changes the image the cell shows.
                .BackgroundImage = My.Resources.NormalBtn
                ' Stretch scales the image to the full cell. Button cells of any width or height
                ' are covered by one copy of the image, with no tiling.
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' FocusBtn is the name MouseEnterCell assigns and OwnerDrawCell outlines in Blue. Its
            ' font and alignment match NormalBtn, so text does not shift when the styles swap.
            Dim _FocusBtn = pC1FlexGrid.Styles.Add("FocusBtn")
            With _FocusBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.FocusBtn
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' These Big button styles are the large-font pair that the handlers swap and draw
            ' borders for.
            Dim _BigNormalBtn = pC1FlexGrid.Styles.Add("Big.NormalBtn")
            With _BigNormalBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.NormalBtn
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            ' Big.FocusBtn pairs with Big.NormalBtn the same way FocusBtn pairs with NormalBtn.
            ' The hover handlers move cells between these two names only.
            Dim _BigFocusBtn = pC1FlexGrid.Styles.Add("Big.FocusBtn")
            With _BigFocusBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.FocusBtn
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With

            ' The Del and Ref button styles are not matched by any handler in this module. They
            ' get no automatic hover swap and no drawn border.
            Dim _DelNormalBtn = pC1FlexGrid.Styles.Add("DelNormalBtn")
            With _DelNormalBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.delete1
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                ' The text here is White on a LightYellow background, and the image is stretched
                ' over the cell.
                .BackColor = Color.LightYellow
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _DelFocusBtn = pC1FlexGrid.Styles.Add("DelFocusBtn")
            With _DelFocusBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.delete2
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.LightYellow
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With

            ' RefNormalBtn and RefFocusBtn repeat the Del settings exactly, apart from their
            ' images.
            Dim _RefNormalBtn = pC1FlexGrid.Styles.Add("RefNormalBtn")
            With _RefNormalBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.ref1
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.LightYellow
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _RefFocusBtn = pC1FlexGrid.Styles.Add("RefFocusBtn")
            With _RefFocusBtn
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.ref2
                .BackgroundImageLayout = ImageAlignEnum.Stretch
                .BackColor = Color.LightYellow
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With

            ' Both checkbox styles contain "Input.", so FlexGrid_BeforeEdit lets their cells be
            ' edited. Checked and UnChecked differ only in ForeColor.
            Dim _CheckBoxChecked As CellStyle = pC1FlexGrid.Styles.Add("Input.CheckBox.Checked")
            With _CheckBoxChecked
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.LeftCenter
                .TextDirection = TextDirectionEnum.Normal
                ' ImageAlign LeftCenter places any image the cell shows at its left edge, centred
                ' vertically, which matches the LeftCenter text alignment.
                .ImageAlign = ImageAlignEnum.LeftCenter
                .BackColor = SystemColors.Control
                ' Highlight and ControlText, like the Control background, are Windows system
                ' colours. Checked and unchecked cells therefore follow the user's theme rather
                ' than fixed colours.
                .ForeColor = SystemColors.Highlight
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _CheckBoxNoChecked As CellStyle = pC1FlexGrid.Styles.Add("Input.CheckBox.UnChecked")
            With _CheckBoxNoChecked
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.LeftCenter
                .TextDirection = TextDirectionEnum.Normal
                .ImageAlign = ImageAlignEnum.LeftCenter
                .BackColor = SystemColors.Control
                .ForeColor = SystemColors.ControlText
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' The title styles tile the titleBack image, with BackColor set behind it. Title and
            ' TitleMain differ only in that colour.
            Dim _TitleMain = pC1FlexGrid.Styles.Add("TitleMain")
            With _TitleMain
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                ' Tile repeats the titleBack image at its own size across the cell, where the
                ' button styles stretch their image. BackColor shows through only where the image
                ' is transparent or missing.
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' Big.TitleMain takes its family from FONT_FAMILY and its size from FONT_SIZE_BIG.
            ' Both family fields start with the same value, so this matters only if one of them is
            ' changed.
            Dim _BigTitleMain = pC1FlexGrid.Styles.Add("Big.TitleMain")
            With _BigTitleMain
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE_BIG, FontStyle.Bold)
            End With
            ' Title matches TitleMain except for its CornflowerBlue back colour. Both use the
            ' regular size with bold text.
            Dim _Title = pC1FlexGrid.Styles.Add("Title")
            With _Title
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.CornflowerBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' Big.Title is the only Big title style with the titleBack image that builds its font
            ' from all three BIG-side values except the style, where it sets Bold directly.
            Dim _BigTitle = pC1FlexGrid.Styles.Add("Big.Title")
            With _BigTitle
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.CornflowerBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Bold)
            End With

            ' The grade title styles have no background image. Grade0 is DarkBlue, and Grade1 to
            ' Grade4 are identical in Gold.
            Dim _BigTitleGrade0 = pC1FlexGrid.Styles.Add("Big.TitleGrade0")
            With _BigTitleGrade0
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            ' Each grade number 0 to 4 has its own name even where the look is the same, so a name
            ' can be built by appending a number in that range. "Big.TitleGrade5" or higher is not
            ' registered.
            Dim _BigTitleGrade1 = pC1FlexGrid.Styles.Add("Big.TitleGrade1")
            With _BigTitleGrade1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Gold
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            Dim _BigTitleGrade2 = pC1FlexGrid.Styles.Add("Big.TitleGrade2")
            With _BigTitleGrade2
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Gold
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            Dim _BigTitleGrade3 = pC1FlexGrid.Styles.Add("Big.TitleGrade3")
            With _BigTitleGrade3
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Gold
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            Dim _BigTitleGrade4 = pC1FlexGrid.Styles.Add("Big.TitleGrade4")
            With _BigTitleGrade4
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Gold
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With



            ' Big.TitleLeft and Big.TitleCenter share Big.TitleMain's DarkBlue colour and tiled
            ' image. They use FONT_FAMILY_BIG with FONT_STYLE_BIG, and differ from each other only
            ' in alignment.
            Dim _BigTitleLeft = pC1FlexGrid.Styles.Add("Big.TitleLeft")
            With _BigTitleLeft
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.LeftCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            Dim _BigTitleCenter = pC1FlexGrid.Styles.Add("Big.TitleCenter")
            With _BigTitleCenter
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackgroundImage = My.Resources.titleBack
                .BackgroundImageLayout = ImageAlignEnum.Tile
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With

            ' Each pass adds 12 styles whose names end in the alignment word, such as
            ' "TimeBefore.Left" or "Big.TimeOver.Right". Three words give 36 styles. A word added
            ' to CELL_STYLE_ALIGNMENT other than Left, Center or Right still gets styles, but they
            ' keep the default TextAlign.
            For _idx As Integer = 0 To UBound(CELL_STYLE_ALIGNMENT, 1)
                ' Example: when the pass reads "Right", this adds "TimeBefore.Right", with blue
                ' text on white and right alignment.
                Dim _TimeBeforeStyle = pC1FlexGrid.Styles.Add("TimeBefore." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeBeforeStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    ' The same three-way test turns the alignment word into a TextAlign value in
                    ' every block of this loop. Each block therefore aligns exactly as its name's
                    ' suffix says.
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Blue
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                ' TimeOver uses grey text on the system Control colour.
                Dim _TimeOverStyle = pC1FlexGrid.Styles.Add("TimeOver." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeOverStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = SystemColors.Control
                    .ForeColor = Color.Gray
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                ' TimeCancel reverses TimeOver's pair, with Control-coloured text on Gray.
                Dim _TimeCancelStyle = pC1FlexGrid.Styles.Add("TimeCancel." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeCancelStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Gray
                    .ForeColor = SystemColors.Control
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                ' TimeBefore1On uses red text on pink.
                Dim _TimeBefore1OnStyle = pC1FlexGrid.Styles.Add("TimeBefore1On." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeBefore1OnStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Pink
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                ' TimeBefore1Off and TimeBefore2Off use the same colours (white back, red text),
                ' and so do their Big forms.
                Dim _TimeBefore1OffStyle = pC1FlexGrid.Styles.Add("TimeBefore1Off." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeBefore1OffStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                ' TimeBefore2On uses white text on red, the reverse of the red-on-white pair in
                ' TimeBefore2Off.
                Dim _TimeBefore2OnStyle = pC1FlexGrid.Styles.Add("TimeBefore2On." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeBefore2OnStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
                Dim _TimeBefore2OffStyle = pC1FlexGrid.Styles.Add("TimeBefore2Off." & CELL_STYLE_ALIGNMENT(_idx))
                With _TimeBefore2OffStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With

                ' The seven Big styles below repeat the colour pairs of the seven styles above,
                ' using the BIG font fields. A colour change to a normal time style needs the same
                ' change in its Big form for the two sizes to stay matched.
                Dim _BigTimeBeforeStyle = pC1FlexGrid.Styles.Add("Big.TimeBefore." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeBeforeStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Blue
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                ' Big.TimeOver uses grey on Control, as TimeOver does.
                Dim _BigTimeOverStyle = pC1FlexGrid.Styles.Add("Big.TimeOver." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeOverStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = SystemColors.Control
                    .ForeColor = Color.Gray
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                ' Big.TimeCancel uses Control-coloured text on Gray, as TimeCancel does.
                Dim _BigTimeCancelStyle = pC1FlexGrid.Styles.Add("Big.TimeCancel." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeCancelStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Gray
                    .ForeColor = SystemColors.Control
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                ' Big.TimeBefore1On uses red on pink, as TimeBefore1On does.
                Dim _BigTimeBefore1OnStyle = pC1FlexGrid.Styles.Add("Big.TimeBefore1On." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeBefore1OnStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Pink
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                Dim _BigTimeBefore1OffStyle = pC1FlexGrid.Styles.Add("Big.TimeBefore1Off." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeBefore1OffStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                ' Big.TimeBefore2On uses white on red, as TimeBefore2On does.
                Dim _BigTimeBefore2OnStyle = pC1FlexGrid.Styles.Add("Big.TimeBefore2On." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeBefore2OnStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
                Dim _BigTimeBefore2OffStyle = pC1FlexGrid.Styles.Add("Big.TimeBefore2Off." & CELL_STYLE_ALIGNMENT(_idx))
                With _BigTimeBefore2OffStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    If CELL_STYLE_ALIGNMENT(_idx) = "Left" Then
                        .TextAlign = TextAlignEnum.LeftCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Center" Then
                        .TextAlign = TextAlignEnum.CenterCenter
                    ElseIf CELL_STYLE_ALIGNMENT(_idx) = "Right" Then
                        .TextAlign = TextAlignEnum.RightCenter
                    End If
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.White
                    .ForeColor = Color.Red
                    .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
                End With
            Next
            ' This adds boat-number styles "Teiban1" to "Teiban6", with colours from
            ' GetTeiBanColor for the same number. A number outside 1 to 6 has no style here.
            For _Idx As Integer = 1 To 6
                ' Example: when _Idx is 3, the style is named "Teiban3" and GetTeiBanColor is
                ' asked for colour 3. The name and the colour lookup always use the same number.
                Dim _BoatNumberStyle = pC1FlexGrid.Styles.Add("Teiban" & _Idx.ToString())
                ' Only the bgColor and frColor fields of the returned struct are used, as the
                ' background and text colours. The font is the regular size in bold, fixed here.
                Dim _ColorInfo As BoatRaceCom.BoatRaceInfo.ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(_Idx)
                With _BoatNumberStyle
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextAlign = TextAlignEnum.CenterCenter
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = _ColorInfo.bgColor
                    .ForeColor = _ColorInfo.frColor
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
                End With
            Next
            ' Sex1 and Sex2 differ only in background, Blue and Red. Both use white bold text at
            ' the regular size.
            Dim _SD1Style = pC1FlexGrid.Styles.Add("Sex1")
            With _SD1Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Blue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            Dim _SD2Style = pC1FlexGrid.Styles.Add("Sex2")
            With _SD2Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Red
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' "Chakujyun" without a number uses the RGB(255, 255, 192) background. The numbered
            ' forms run from 0 to 6. Only the plain style and 0 to 2 are bold.
            Dim _Chakujyun = pC1FlexGrid.Styles.Add("Chakujyun")
            With _Chakujyun
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' Chakujyun0 uses red on pink, the same pair as TimeBefore1On and Chakujyun's bold
            ' font.
            Dim _Chakujyun0 = pC1FlexGrid.Styles.Add("Chakujyun0")
            With _Chakujyun0
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Pink
                .ForeColor = Color.Red
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' Chakujyun1 uses white on red, and Chakujyun2 white on blue.
            Dim _Chakujyun1 = pC1FlexGrid.Styles.Add("Chakujyun1")
            With _Chakujyun1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Red
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            Dim _Chakujyun2 = pC1FlexGrid.Styles.Add("Chakujyun2")
            With _Chakujyun2
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Blue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            ' Chakujyun3 uses black on yellow.
            Dim _Chakujyun3 = pC1FlexGrid.Styles.Add("Chakujyun3")
            With _Chakujyun3
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Yellow
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Chakujyun4, Chakujyun5 and Chakujyun6 are identical, with LightGray background and
            ' regular font.
            For _Idx As Integer = 4 To 6
                ' Concatenating the Integer gives names such as "Chakujyun4". The variable named
                ' _Chakujyun4 holds each of the three styles in turn.
                Dim _Chakujyun4 = pC1FlexGrid.Styles.Add("Chakujyun" & _Idx)
                With _Chakujyun4
                    .DataType = GetType(System.String)
                    .TextEffect = TextEffectEnum.Flat
                    .TextAlign = TextAlignEnum.CenterCenter
                    .TextDirection = TextDirectionEnum.Normal
                    .BackColor = Color.LightGray
                    .ForeColor = Color.Black
                    .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
                End With
            Next

            ' The class styles use the same string as both the style name and the GetKyubetsuColor
            ' key. A1 and A2 are bold, while B1 and B2 are regular.
            Dim _A1Style = pC1FlexGrid.Styles.Add("A1")
            ' GetKyubetsuColor receives the same literal as the style name, so a style's colours
            ' always match its name. The two literals can drift apart only if one is edited
            ' without the other.
            Dim _ColorA1 As BoatRaceCom.BoatRaceInfo.ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetKyubetsuColor("A1")
            With _A1Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = _ColorA1.bgColor
                .ForeColor = _ColorA1.frColor
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            Dim _A2Style = pC1FlexGrid.Styles.Add("A2")
            Dim _ColorA2 As BoatRaceCom.BoatRaceInfo.ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetKyubetsuColor("A2")
            With _A2Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = _ColorA2.bgColor
                .ForeColor = _ColorA2.frColor
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FontStyle.Bold)
            End With
            Dim _B1Style = pC1FlexGrid.Styles.Add("B1")
            Dim _ColorB1 As BoatRaceCom.BoatRaceInfo.ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetKyubetsuColor("B1")
            With _B1Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = _ColorB1.bgColor
                .ForeColor = _ColorB1.frColor
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _B2Style = pC1FlexGrid.Styles.Add("B2")
            Dim _ColorB2 As BoatRaceCom.BoatRaceInfo.ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetKyubetsuColor("B2")
            With _B2Style
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = _ColorB2.bgColor
                .ForeColor = _ColorB2.frColor
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Kaijyo0 uses silver text on gray, and Kaijyo1 below uses black on LightGreen. Only
            ' these two numbers are registered.
            Dim _Kaijyo0 = pC1FlexGrid.Styles.Add("Kaijyo0")
            With _Kaijyo0
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Gray
                .ForeColor = Color.Silver
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kaijyo1 = pC1FlexGrid.Styles.Add("Kaijyo1")
            With _Kaijyo1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.LightGreen
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Kachishiki1 to Kachishiki7 use fixed RGB backgrounds. FromArgb with three values
            ' gives fully opaque colours.
            Dim _Kachishiki1 = pC1FlexGrid.Styles.Add("Kachishiki1")
            With _Kachishiki1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                ' Example: FromArgb(255, 128, 0) gives red 255, green 128, blue 0 with alpha 255.
                ' Every Kachishiki style uses black text in the regular font, so they differ only
                ' in background.
                .BackColor = Color.FromArgb(255, 128, 0)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki2 = pC1FlexGrid.Styles.Add("Kachishiki2")
            With _Kachishiki2
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(255, 192, 128)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki3 = pC1FlexGrid.Styles.Add("Kachishiki3")
            With _Kachishiki3
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(255, 255, 128)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki4 = pC1FlexGrid.Styles.Add("Kachishiki4")
            With _Kachishiki4
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(128, 255, 128)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki5 = pC1FlexGrid.Styles.Add("Kachishiki5")
            With _Kachishiki5
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(128, 255, 255)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki6 = pC1FlexGrid.Styles.Add("Kachishiki6")
            With _Kachishiki6
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(192, 192, 255)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            Dim _Kachishiki7 = pC1FlexGrid.Styles.Add("Kachishiki7")
            With _Kachishiki7
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.FromArgb(255, 128, 255)
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
            End With
            ' Big.SD uses the RGB(255, 255, 192) background with grey large bold text.
            Dim _BigSD = pC1FlexGrid.Styles.Add("Big.SD")
            With _BigSD
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Gray
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FONT_STYLE_BIG)
            End With
            ' HenkanInfo1 uses white bold text on red, in FONT_FAMILY_BIG at a literal size.
            Dim _HenkanInfo1 = pC1FlexGrid.Styles.Add("HenkanInfo1")
            With _HenkanInfo1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Red
                .ForeColor = Color.White
                ' This is a fixed 16-point size, larger than FONT_SIZE_BIG (11), and is not tied
                ' to the font constants.
                .Font = New Font(FONT_FAMILY_BIG, 16, FontStyle.Bold)
            End With
            ' HenkanInfo2 uses the 11-point bold size with grey text on the system Control colour.
            Dim _HenkanInfo2 = pC1FlexGrid.Styles.Add("HenkanInfo2")
            With _HenkanInfo2
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = SystemColors.Control
                .ForeColor = Color.Gray
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Bold)
            End With
            ' Mark1 to Mark3 are bold with distinct colours. Mark0, Mark4, Mark5 and Mark6 are
            ' identical, regular weight on RGB(255, 255, 192).
            Dim _Mark1 = pC1FlexGrid.Styles.Add("Mark1")
            With _Mark1
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Red
                .ForeColor = Color.White
                ' Each Mark style uses FONT_SIZE_BIG, but its weight is written here directly,
                ' Bold for Mark1 to Mark3 and Regular for the rest. FONT_STYLE_BIG has no effect
                ' on these styles.
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Bold)
            End With
            ' Mark2 uses white on blue, after Mark1's white on red.
            Dim _Mark2 = pC1FlexGrid.Styles.Add("Mark2")
            With _Mark2
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Blue
                .ForeColor = Color.White
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Bold)
            End With
            ' Mark3 uses black on yellow, the last of the three bold Mark styles.
            Dim _Mark3 = pC1FlexGrid.Styles.Add("Mark3")
            With _Mark3
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = Color.Yellow
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Bold)
            End With
            Dim _Mark4 = pC1FlexGrid.Styles.Add("Mark4")
            With _Mark4
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Regular)
            End With
            Dim _Mark5 = pC1FlexGrid.Styles.Add("Mark5")
            With _Mark5
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Regular)
            End With
            Dim _Mark6 = pC1FlexGrid.Styles.Add("Mark6")
            With _Mark6
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Regular)
            End With
            ' Mark0 is registered last, after Mark1 to Mark6, and the order has no effect on the
            ' result.
            Dim _Mark0 = pC1FlexGrid.Styles.Add("Mark0")
            With _Mark0
                .DataType = GetType(System.String)
                .TextEffect = TextEffectEnum.Flat
                .TextAlign = TextAlignEnum.CenterCenter
                .TextDirection = TextDirectionEnum.Normal
                .BackColor = ColorTranslator.FromOle(RGB(255, 255, 192))
                .ForeColor = Color.Black
                .Font = New Font(FONT_FAMILY_BIG, FONT_SIZE_BIG, FontStyle.Regular)
            End With
        Catch ex As Exception
            ' Throw rethrows the same exception with its stack intact.
            Throw
        End Try
    End Sub


End Module
