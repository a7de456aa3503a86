' ComponentOne C1FlexGrid の代わり（stand-in for ComponentOne C1FlexGrid）: System.Windows.Forms だけで
' 書いたグリッド。セルの値とスタイル、結合、オーナードロー、マウスのセル追跡、縦横スクロール、
' セル内編集を、プログラムが呼ぶメンバーだけで持つ。見えているセルだけをダブルバッファで描く。
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Globalization

Namespace C1.Win.C1FlexGrid

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub OwnerDrawCellEventHandler(sender As Object, e As OwnerDrawCellEventArgs)

    Public Class RowColEventArgs
        Inherits EventArgs
        Private _row As Integer
        Private _col As Integer
        Private _cancel As Boolean

        Friend Sub New(row As Integer, col As Integer)
            _row = row
            _col = col
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return _col
            End Get
        End Property

        ' BeforeEdit で True にすると編集しない
        Public Property Cancel As Boolean
            Get
                Return _cancel
            End Get
            Set(value As Boolean)
                _cancel = value
            End Set
        End Property
    End Class

    ' 結合範囲では Row / Col は左上セル、Bounds は範囲全体
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Private _grid As C1FlexGridBase
        Private _graphics As Graphics
        Private _row As Integer
        Private _col As Integer
        Private _bounds As Rectangle
        Private _style As CellStyle
        Private _handled As Boolean

        Friend Sub New(grid As C1FlexGridBase, g As Graphics, row As Integer, col As Integer, bounds As Rectangle, style As CellStyle)
            _grid = grid
            _graphics = g
            _row = row
            _col = col
            _bounds = bounds
            _style = style
        End Sub

        Public ReadOnly Property Graphics As Graphics
            Get
                Return _graphics
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return _col
            End Get
        End Property

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
        End Property

        ' True ならグリッドはこのセルを描かない（DrawCell を呼ぶと True）
        Public Property Handled As Boolean
            Get
                Return _handled
            End Get
            Set(value As Boolean)
                _handled = value
            End Set
        End Property

        ' 背景・罫線・文字のうち指定した部分をグリッドの既定どおりに描く
        Public Sub DrawCell(flags As DrawCellFlags)
            _grid.DrawCellParts(_graphics, _row, _col, _bounds, _style, flags)
            _handled = True
        End Sub
    End Class

    Public Class C1FlexGridBase
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Private _rows As RowCollection
        Private _cols As ColumnCollection
        Private _styles As CellStyleCollection
        Private _mergedRanges As CellRangeCollection
        Private _tree As New GridTree
        Private _redraw As Boolean = True
        Private _allowMerging As AllowMergingEnum
        Private _allowEditing As Boolean = True
        Private _drawMode As DrawModeEnum
        Private _focusRect As FocusRectEnum = FocusRectEnum.Light
        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle

        ' 配置（行・列の累積位置、表示域、スクロール量）
        Private _layoutValid As Boolean
        Private _rowPos() As Integer = {0}
        Private _colPos() As Integer = {0}
        Private _view As Rectangle
        Private _scrollX As Integer
        Private _scrollY As Integer
        Private _maxScrollX As Integer
        Private _maxScrollY As Integer
        Private _vsb As VScrollBar
        Private _hsb As HScrollBar
        Private _updatingBars As Boolean

        ' 結合: セル → 範囲番号
        Private _mergeValid As Boolean
        Private _mergeMap As New Dictionary(Of Long, Integer)
        Private _mergeList As New List(Of CellRange)

        ' マウス・現在セル・編集
        Private _mousePt As New Point(-1, -1)
        Private _hoverRow As Integer = -1
        Private _hoverCol As Integer = -1
        Private _curRow As Integer = -1
        Private _curCol As Integer = -1
        Private _editor As GridEditor
        Private _editRow As Integer = -1
        Private _editCol As Integer = -1

        Private _brushes As New Dictionary(Of Integer, SolidBrush)
        Private _pens As New Dictionary(Of Integer, Pen)
        Private Shared _formats As New Dictionary(Of Integer, StringFormat)

        Public Event MouseEnterCell As RowColEventHandler
        Public Event MouseLeaveCell As RowColEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event OwnerDrawCell As OwnerDrawCellEventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            _rows = New RowCollection(Me, 50)
            _cols = New ColumnCollection(Me, 10)
            _styles = New CellStyleCollection(Me)
            _mergedRanges = New CellRangeCollection(Me)
        End Sub

#Region "プロパティ"
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                CheckCell(row, col)
                Return _rows._list(row).GetData(col)
            End Get
            Set(value As Object)
                CheckCell(row, col)
                _rows._list(row).SetData(col, value)
                InvalidateCell(row, col)
            End Set
        End Property

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Public ReadOnly Property MergedRanges As CellRangeCollection
            Get
                Return _mergedRanges
            End Get
        End Property

        Public Property AllowMerging As AllowMergingEnum
            Get
                Return _allowMerging
            End Get
            Set(value As AllowMergingEnum)
                _allowMerging = value
                MergesChanged()
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return _allowEditing
            End Get
            Set(value As Boolean)
                _allowEditing = value
                If Not value Then EndEdit(False)
            End Set
        End Property

        ' False の間は描き直さない。True に戻すと全体を描き直す
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                _redraw = value
                InvalidateGrid()
            End Set
        End Property

        ' マウスの下の行（セルの外なら -1）
        Public ReadOnly Property MouseRow As Integer
            Get
                If _mousePt.X < 0 Then Return -1
                EnsureLayout()
                Return HitRow(_mousePt.Y)
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                If _mousePt.X < 0 Then Return -1
                EnsureLayout()
                Return HitCol(_mousePt.X)
            End Get
        End Property

        Public Property DrawMode As DrawModeEnum
            Get
                Return _drawMode
            End Get
            Set(value As DrawModeEnum)
                _drawMode = value
                InvalidateGrid()
            End Set
        End Property

        Public Property FocusRect As FocusRectEnum
            Get
                Return _focusRect
            End Get
            Set(value As FocusRectEnum)
                _focusRect = value
                InvalidateGrid()
            End Set
        End Property

        ' Vertical / Horizontal は必要なときだけバーを出す
        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value
                ShapeChanged()
            End Set
        End Property

        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value
                ShapeChanged()
            End Set
        End Property

        Public ReadOnly Property Tree As GridTree
            Get
                Return _tree
            End Get
        End Property

        ' 見た目に関わらない（ボタン付きセル・選択色・並べ替え等は無い）ので覚えるだけ
        Public Property ShowButtons As ShowButtonsEnum
        Public Property HighLight As HighLightEnum
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property Language As Global.C1.Util.Localization.Language
        ' デザイナーの初期の形とスタイル表。コードが行数・列数・スタイルを設定し直すので読まない
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
#End Region

#Region "メソッド"
        ' 名前のスタイルをセルに付ける（登録の無い名前ならスタイル無しに戻す）
        Public Sub SetCellStyle(row As Integer, col As Integer, styleName As String)
            CheckCell(row, col)
            _rows._list(row).SetStyle(col, _styles.Find(styleName))
            InvalidateCell(row, col)
        End Sub

        ' SetCellStyle したスタイル（無ければ Nothing）
        Public Function GetCellStyle(row As Integer, col As Integer) As CellStyle
            CheckCell(row, col)
            Return _rows._list(row).GetStyle(col)
        End Function

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            Dim _Range As New CellRange
            _Range.r1 = Math.Min(r1, r2)
            _Range.r2 = Math.Max(r1, r2)
            _Range.c1 = Math.Min(c1, c2)
            _Range.c2 = Math.Max(c1, c2)
            Return _Range
        End Function

        ''' <summary>
        ''' In this stub, SetData always returns True and stores the object as given, with no
        ''' conversion. The library's SetData coerces the value to the column's DataType and returns
        ''' False when it cannot.
        ''' </summary>
        Public Function SetData(row As Integer, col As Integer, data As Object) As Boolean
            Item(row, col) = data
            Return True
        End Function

        ' 全セルの値とスタイル、結合範囲を消す（行数・列数・幅・高さ・名前付きスタイルは残る）
        Public Sub Clear()
            EndEdit(False)
            For Each _Row As Row In _rows._list
                _Row._data = Nothing
                _Row._style = Nothing
            Next
            _mergedRanges._list.Clear()
            MergesChanged()
        End Sub

        ' セルの矩形（クライアント座標、スクロール込み）。隠れた列は幅 0
        Public Function GetCellRect(row As Integer, col As Integer, Optional show As Boolean = False) As Rectangle
            ' The show argument is ignored here. In the library, True scrolls the grid so the cell
            ' becomes visible.
            CheckCell(row, col)
            EnsureLayout()
            Return New Rectangle(ColLeft(col), RowTop(row), ColWidth(col), RowHeight(row))
        End Function

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
#End Region

#Region "配置"
        Friend Sub ShapeChanged()
            _layoutValid = False
            _mergeValid = False
            InvalidateGrid()
        End Sub

        Friend Sub MergesChanged()
            _mergeValid = False
            InvalidateGrid()
        End Sub

        Friend Sub InvalidateGrid()
            If _redraw AndAlso IsHandleCreated Then Invalidate()
        End Sub

        Private Sub InvalidateCell(row As Integer, col As Integer)
            If Not (_redraw AndAlso IsHandleCreated) Then Return
            If Not _layoutValid OrElse Not _mergeValid Then
                Invalidate()
                Return
            End If
            Invalidate(Rectangle.Intersect(RangeRect(GetMergedRange(row, col)), _view))
        End Sub

        Private Sub CheckCell(row As Integer, col As Integer)
            If row < 0 OrElse row >= _rows.Count OrElse col < 0 OrElse col >= _cols.Count Then
                Throw New IndexOutOfRangeException("Cell (" & row & ", " & col & ") is out of range.")
            End If
        End Sub

        Private ReadOnly Property BorderWidth As Integer
            Get
                Return If(_borderStyle = Util.BaseControls.BorderStyleEnum.None, 0, 1)
            End Get
        End Property

        Private ReadOnly Property FrozenRows As Integer
            Get
                Return Math.Min(_rows.Fixed + _rows.Frozen, _rows.Count)
            End Get
        End Property

        Private ReadOnly Property FrozenCols As Integer
            Get
                Return Math.Min(_cols.Fixed + _cols.Frozen, _cols.Count)
            End Get
        End Property

        Private Function RowTop(row As Integer) As Integer
            Return _view.Y + _rowPos(row) - If(row < FrozenRows, 0, _scrollY)
        End Function

        Private Function ColLeft(col As Integer) As Integer
            Return _view.X + _colPos(col) - If(col < FrozenCols, 0, _scrollX)
        End Function

        Private Function RowHeight(row As Integer) As Integer
            Return _rowPos(row + 1) - _rowPos(row)
        End Function

        Private Function ColWidth(col As Integer) As Integer
            Return _colPos(col + 1) - _colPos(col)
        End Function

        ' 行・列の累積位置とスクロールバーを作り直す
        Private Sub EnsureLayout()
            If _layoutValid Then Return
            _layoutValid = True
            ReDim _rowPos(_rows.Count)
            For _idx As Integer = 0 To _rows.Count - 1
                Dim _Height As Integer = _rows._list(_idx)._height
                _rowPos(_idx + 1) = _rowPos(_idx) + If(_Height < 0, _rows.DefaultSize, _Height)
            Next
            ReDim _colPos(_cols.Count)
            For _idx As Integer = 0 To _cols.Count - 1
                Dim _Width As Integer = _cols._list(_idx)._width
                _colPos(_idx + 1) = _colPos(_idx) + If(_Width < 0, _cols._defaultSize, _Width)
            Next
            UpdateScrollBars()
        End Sub

        Private Sub UpdateScrollBars()
            Dim _b As Integer = BorderWidth
            Dim _Area As New Rectangle(_b, _b, Math.Max(0, ClientSize.Width - 2 * _b), Math.Max(0, ClientSize.Height - 2 * _b))
            Dim _TotalH As Integer = _rowPos(_rows.Count)
            Dim _TotalW As Integer = _colPos(_cols.Count)
            Dim _sbW As Integer = SystemInformation.VerticalScrollBarWidth
            Dim _sbH As Integer = SystemInformation.HorizontalScrollBarHeight
            Dim _ShowV As Boolean = False
            Dim _ShowH As Boolean = False
            For _Pass As Integer = 1 To 2
                _ShowV = (_scrollBars And ScrollBars.Vertical) <> 0 AndAlso _TotalH > _Area.Height - If(_ShowH, _sbH, 0)
                _ShowH = (_scrollBars And ScrollBars.Horizontal) <> 0 AndAlso _TotalW > _Area.Width - If(_ShowV, _sbW, 0)
            Next
            _view = New Rectangle(_Area.X, _Area.Y, Math.Max(0, _Area.Width - If(_ShowV, _sbW, 0)), Math.Max(0, _Area.Height - If(_ShowH, _sbH, 0)))
            _maxScrollY = If(_ShowV, Math.Max(0, _TotalH - _view.Height), 0)
            _maxScrollX = If(_ShowH, Math.Max(0, _TotalW - _view.Width), 0)
            _scrollY = Math.Min(_scrollY, _maxScrollY)
            _scrollX = Math.Min(_scrollX, _maxScrollX)

            _updatingBars = True
            Try
                If _ShowV AndAlso _vsb Is Nothing Then
                    _vsb = New VScrollBar
                    AddHandler _vsb.ValueChanged, Sub() If Not _updatingBars Then ScrollTo(_scrollX, _vsb.Value)
                    Controls.Add(_vsb)
                End If
                If _vsb IsNot Nothing Then
                    If _ShowV Then
                        Dim _Page As Integer = Math.Max(1, _view.Height - _rowPos(FrozenRows))
                        _vsb.Minimum = 0
                        _vsb.SmallChange = 20
                        _vsb.LargeChange = _Page
                        _vsb.Maximum = _maxScrollY + _Page - 1
                        _vsb.Value = _scrollY
                        _vsb.Bounds = New Rectangle(_view.Right, _Area.Y, _sbW, _view.Height)
                    End If
                    _vsb.Visible = _ShowV
                End If
                If _ShowH AndAlso _hsb Is Nothing Then
                    _hsb = New HScrollBar
                    AddHandler _hsb.ValueChanged, Sub() If Not _updatingBars Then ScrollTo(_hsb.Value, _scrollY)
                    Controls.Add(_hsb)
                End If
                If _hsb IsNot Nothing Then
                    If _ShowH Then
                        Dim _Page As Integer = Math.Max(1, _view.Width - _colPos(FrozenCols))
                        _hsb.Minimum = 0
                        _hsb.SmallChange = 20
                        _hsb.LargeChange = _Page
                        _hsb.Maximum = _maxScrollX + _Page - 1
                        _hsb.Value = _scrollX
                        _hsb.Bounds = New Rectangle(_Area.X, _view.Bottom, _view.Width, _sbH)
                    End If
                    _hsb.Visible = _ShowH
                End If
            Finally
                _updatingBars = False
            End Try
        End Sub

        Private Sub ScrollTo(x As Integer, y As Integer)
            EnsureLayout()
            x = Math.Max(0, Math.Min(x, _maxScrollX))
            y = Math.Max(0, Math.Min(y, _maxScrollY))
            If x = _scrollX AndAlso y = _scrollY Then Return
            EndEdit(True)
            _scrollX = x
            _scrollY = y
            _updatingBars = True
            If _vsb IsNot Nothing AndAlso _vsb.Visible Then _vsb.Value = y
            If _hsb IsNot Nothing AndAlso _hsb.Visible Then _hsb.Value = x
            _updatingBars = False
            Invalidate()
            UpdateHover()
        End Sub

        Private Function HitRow(y As Integer) As Integer
            If y < _view.Top OrElse y >= _view.Bottom Then Return -1
            Dim _y As Integer = y - _view.Top
            Dim _Frozen As Integer = FrozenRows
            If _y < _rowPos(_Frozen) Then Return Search(_rowPos, 0, _Frozen - 1, _y)
            Return Search(_rowPos, _Frozen, _rows.Count - 1, _y + _scrollY)
        End Function

        Private Function HitCol(x As Integer) As Integer
            If x < _view.Left OrElse x >= _view.Right Then Return -1
            Dim _x As Integer = x - _view.Left
            Dim _Frozen As Integer = FrozenCols
            If _x < _colPos(_Frozen) Then Return Search(_colPos, 0, _Frozen - 1, _x)
            Return Search(_colPos, _Frozen, _cols.Count - 1, _x + _scrollX)
        End Function

        ' pos(i) <= v < pos(i + 1) となる i（lo..hi の中、無ければ -1）
        Private Shared Function Search(pos() As Integer, lo As Integer, hi As Integer, v As Integer) As Integer
            Do While lo <= hi
                Dim _Mid As Integer = (lo + hi) \ 2
                If v < pos(_Mid) Then
                    hi = _Mid - 1
                ElseIf v >= pos(_Mid + 1) Then
                    lo = _Mid + 1
                Else
                    Return _Mid
                End If
            Loop
            Return -1
        End Function

        ' AllowMerging が None 以外なら MergedRanges を使う（重なれば先に足した範囲）
        Private Sub EnsureMerges()
            If _mergeValid Then Return
            _mergeValid = True
            _mergeMap.Clear()
            _mergeList.Clear()
            ' Every mode other than None uses only MergedRanges here. The library's Free,
            ' RestrictRows and similar modes instead merge adjacent cells with equal contents, and
            ' only Custom uses MergedRanges.
            If _allowMerging = AllowMergingEnum.None Then Return
            For Each _Range As CellRange In _mergedRanges._list
                _Range.r2 = Math.Min(_Range.r2, _rows.Count - 1)
                _Range.c2 = Math.Min(_Range.c2, _cols.Count - 1)
                If _Range.r1 < 0 OrElse _Range.c1 < 0 OrElse _Range.r1 > _Range.r2 OrElse _Range.c1 > _Range.c2 Then Continue For
                If _Range.r1 = _Range.r2 AndAlso _Range.c1 = _Range.c2 Then Continue For
                _mergeList.Add(_Range)
                For _r As Integer = _Range.r1 To _Range.r2
                    For _c As Integer = _Range.c1 To _Range.c2
                        If Not _mergeMap.ContainsKey(CellKey(_r, _c)) Then _mergeMap.Add(CellKey(_r, _c), _mergeList.Count - 1)
                    Next
                Next
            Next
        End Sub

        Private Shared Function CellKey(row As Integer, col As Integer) As Long
            Return CLng(row) * 100000L + col
        End Function

        Private Function MergeIndex(row As Integer, col As Integer) As Integer
            EnsureMerges()
            Dim _Index As Integer = -1
            If _mergeMap.Count > 0 AndAlso _mergeMap.TryGetValue(CellKey(row, col), _Index) Then Return _Index
            Return -1
        End Function

        Private Function GetMergedRange(row As Integer, col As Integer) As CellRange
            Dim _Index As Integer = MergeIndex(row, col)
            If _Index >= 0 Then Return _mergeList(_Index)
            Return GetCellRange(row, col, row, col)
        End Function

        Private Function RangeRect(range As CellRange) As Rectangle
            Dim _Left As Integer = ColLeft(range.c1)
            Dim _Top As Integer = RowTop(range.r1)
            Return Rectangle.FromLTRB(_Left, _Top, ColLeft(range.c2) + ColWidth(range.c2), RowTop(range.r2) + RowHeight(range.r2))
        End Function
#End Region

#Region "描画"
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            g.FillRectangle(GetBrush(BackColor), e.ClipRectangle)
            If _rows.Count > 0 AndAlso _cols.Count > 0 Then
                ' 固定・Frozen の行と列はスクロールしない。スクロールする部分から先に描く
                Dim _FrozenR As Integer = FrozenRows
                Dim _FrozenC As Integer = FrozenCols
                Dim _SplitY As Integer = Math.Min(_view.Bottom, _view.Top + _rowPos(_FrozenR))
                Dim _SplitX As Integer = Math.Min(_view.Right, _view.Left + _colPos(_FrozenC))
                PaintArea(g, e.ClipRectangle, _FrozenR, _rows.Count, _FrozenC, _cols.Count, Rectangle.FromLTRB(_SplitX, _SplitY, _view.Right, _view.Bottom))
                PaintArea(g, e.ClipRectangle, _FrozenR, _rows.Count, 0, _FrozenC, Rectangle.FromLTRB(_view.Left, _SplitY, _SplitX, _view.Bottom))
                PaintArea(g, e.ClipRectangle, 0, _FrozenR, _FrozenC, _cols.Count, Rectangle.FromLTRB(_SplitX, _view.Top, _view.Right, _SplitY))
                PaintArea(g, e.ClipRectangle, 0, _FrozenR, 0, _FrozenC, Rectangle.FromLTRB(_view.Left, _view.Top, _SplitX, _SplitY))
                ' Every FocusRect value other than None draws the same dotted system focus
                ' rectangle here. The library draws Heavy, Solid, Raised and Inset differently.
                If Focused AndAlso _focusRect <> FocusRectEnum.None AndAlso _editRow < 0 AndAlso
                   _curRow >= 0 AndAlso _curRow < _rows.Count AndAlso _curCol >= 0 AndAlso _curCol < _cols.Count Then
                    g.SetClip(_view)
                    Dim _Rect As Rectangle = RangeRect(GetMergedRange(_curRow, _curCol))
                    ControlPaint.DrawFocusRectangle(g, New Rectangle(_Rect.X, _Rect.Y, _Rect.Width - 1, _Rect.Height - 1))
                    g.ResetClip()
                End If
            End If
            If BorderWidth > 0 Then
                Dim _Color As Color = If(_borderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle OrElse _borderStyle = Util.BaseControls.BorderStyleEnum.Solid,
                                         SystemColors.ControlDarkDark, SystemColors.ControlDark)
                g.DrawRectangle(GetPen(_Color), 0, 0, Width - 1, Height - 1)
            End If
            MyBase.OnPaint(e)
        End Sub

        ' 行 r0..r1-1 × 列 c0..c1-1 のうち area と clip に掛かるセルを描く（結合範囲は 1 回）
        Private Sub PaintArea(g As Graphics, clip As Rectangle, r0 As Integer, r1 As Integer, c0 As Integer, c1 As Integer, area As Rectangle)
            Dim _Rect As Rectangle = Rectangle.Intersect(area, clip)
            If _Rect.Width <= 0 OrElse _Rect.Height <= 0 Then Return
            g.SetClip(_Rect)
            Dim _Done As New HashSet(Of Integer)
            For _r As Integer = r0 To r1 - 1
                Dim _Top As Integer = RowTop(_r)
                Dim _Height As Integer = RowHeight(_r)
                If _Top >= _Rect.Bottom Then Exit For
                If _Height <= 0 OrElse _Top + _Height <= _Rect.Top Then Continue For
                For _c As Integer = c0 To c1 - 1
                    Dim _Left As Integer = ColLeft(_c)
                    Dim _Width As Integer = ColWidth(_c)
                    If _Left >= _Rect.Right Then Exit For
                    If _Width <= 0 OrElse _Left + _Width <= _Rect.Left Then Continue For
                    Dim _Merge As Integer = MergeIndex(_r, _c)
                    If _Merge < 0 Then
                        PaintCell(g, _r, _c, New Rectangle(_Left, _Top, _Width, _Height), _Rect)
                    ElseIf _Done.Add(_Merge) Then
                        Dim _Range As CellRange = _mergeList(_Merge)
                        PaintCell(g, _Range.r1, _Range.c1, RangeRect(_Range), _Rect)
                    End If
                Next
            Next
            g.ResetClip()
        End Sub

        Private Sub PaintCell(g As Graphics, row As Integer, col As Integer, bounds As Rectangle, clip As Rectangle)
            Dim _Style As CellStyle = EffectiveStyle(row, col)
            If _drawMode = DrawModeEnum.OwnerDraw AndAlso OwnerDrawCellEvent IsNot Nothing Then
                ' These args have no Text, Image or Style setters, unlike the library's
                ' OwnerDrawCellEventArgs. A handler here cannot change what the grid draws next.
                ' It can only draw the cell itself or call DrawCell.
                Dim _Args As New OwnerDrawCellEventArgs(Me, g, row, col, bounds, _Style)
                g.SetClip(Rectangle.Intersect(bounds, clip))
                RaiseEvent OwnerDrawCell(Me, _Args)
                g.SetClip(clip)
                If _Args.Handled Then Return
            End If
            DrawCellParts(g, row, col, bounds, _Style, DrawCellFlags.All)
        End Sub

        ' セル自身のスタイル、無ければ固定行列は Fixed、Frozen 行列は Frozen、ほかは Normal
        Private Function EffectiveStyle(row As Integer, col As Integer) As CellStyle
            Dim _Style As CellStyle = _rows._list(row).GetStyle(col)
            If _Style IsNot Nothing Then Return _Style
            If row < _rows.Fixed OrElse col < _cols.Fixed Then Return _styles.Fixed
            If row < FrozenRows OrElse col < FrozenCols Then Return _styles.Frozen
            Return _styles.Normal
        End Function

        ' 背景（色・背景画像）、罫線（右と下）、文字
        Friend Sub DrawCellParts(g As Graphics, row As Integer, col As Integer, bounds As Rectangle, style As CellStyle, flags As DrawCellFlags)
            Dim _Inner As New Rectangle(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            If (flags And DrawCellFlags.Background) <> 0 Then
                Dim _Back As Color = style.BackColor
                If _Back.A > 0 Then g.FillRectangle(GetBrush(_Back), bounds)
                Dim _Image As Image = style.BackgroundImage
                If _Image IsNot Nothing AndAlso _Inner.Width > 0 AndAlso _Inner.Height > 0 Then
                    ' Any layout other than Stretch tiles the image from the cell's top-left
                    ' corner. In the library, values such as CenterCenter or Scale place a single
                    ' image.
                    If style.BackgroundImageLayout = ImageAlignEnum.Stretch Then
                        g.DrawImage(_Image, _Inner)
                    Else
                        Using _Brush As New TextureBrush(_Image)
                            _Brush.TranslateTransform(_Inner.X, _Inner.Y)
                            g.FillRectangle(_Brush, _Inner)
                        End Using
                    End If
                End If
            End If
            If (flags And DrawCellFlags.Border) <> 0 Then
                Dim _Pen As Pen = GetPen(style.Border.Color)
                g.DrawLine(_Pen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
                g.DrawLine(_Pen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
            End If
            If (flags And DrawCellFlags.Content) <> 0 AndAlso row < _rows.Count AndAlso col < _cols.Count Then
                Dim _Value As Object = _rows._list(row).GetData(col)
                If _Value IsNot Nothing Then
                    Dim _Text As String = _Value.ToString()
                    If _Text.IndexOf(ControlChars.Cr) >= 0 Then _Text = _Text.Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Cr, ControlChars.Lf)
                    If _Text.Length > 0 Then
                        g.DrawString(_Text, style.Font, GetBrush(style.ForeColor),
                                     New RectangleF(_Inner.X + 1, _Inner.Y + 1, _Inner.Width - 2, _Inner.Height - 2),
                                     GetFormat(style.TextAlign, style.WordWrap))
                    End If
                End If
            End If
        End Sub

        Private Function GetBrush(color As Color) As SolidBrush
            Dim _Brush As SolidBrush = Nothing
            If Not _brushes.TryGetValue(color.ToArgb(), _Brush) Then
                _Brush = New SolidBrush(color)
                _brushes.Add(color.ToArgb(), _Brush)
            End If
            Return _Brush
        End Function

        Private Function GetPen(color As Color) As Pen
            Dim _Pen As Pen = Nothing
            If Not _pens.TryGetValue(color.ToArgb(), _Pen) Then
                _Pen = New Pen(color)
                _pens.Add(color.ToArgb(), _Pen)
            End If
            Return _Pen
        End Function

        Private Shared Function GetFormat(align As TextAlignEnum, wrap As Boolean) As StringFormat
            Dim _Key As Integer = CInt(align) * 2 + If(wrap, 1, 0)
            Dim _Format As StringFormat = Nothing
            SyncLock _formats
                If Not _formats.TryGetValue(_Key, _Format) Then
                    _Format = New StringFormat
                    _Format.LineAlignment = StringAlignment.Center
                    ' Text is always centred vertically, and only CenterCenter and RightCenter
                    ' change the horizontal alignment. Top, bottom and General alignments, which
                    ' the library honours, fall back to left and centre here.
                    _Format.Alignment = If(align = TextAlignEnum.CenterCenter, StringAlignment.Center,
                                           If(align = TextAlignEnum.RightCenter, StringAlignment.Far, StringAlignment.Near))
                    _Format.Trimming = StringTrimming.None
                    If Not wrap Then _Format.FormatFlags = StringFormatFlags.NoWrap
                    _formats.Add(_Key, _Format)
                End If
            End SyncLock
            Return _Format
        End Function

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            _layoutValid = False
            MyBase.OnSizeChanged(e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                For Each _Brush As SolidBrush In _brushes.Values
                    _Brush.Dispose()
                Next
                For Each _Pen As Pen In _pens.Values
                    _Pen.Dispose()
                Next
                _brushes.Clear()
                _pens.Clear()
            End If
            MyBase.Dispose(disposing)
        End Sub
#End Region

#Region "マウス・キー"
        ' マウスの下のセルが変わったら MouseLeaveCell、MouseEnterCell（セルの外は -1 で、起こさない）
        Private Sub UpdateHover()
            Dim _Row As Integer = MouseRow
            Dim _Col As Integer = MouseCol
            If _Row < 0 OrElse _Col < 0 Then
                _Row = -1
                _Col = -1
            End If
            If _Row = _hoverRow AndAlso _Col = _hoverCol Then Return
            Dim _OldRow As Integer = _hoverRow
            Dim _OldCol As Integer = _hoverCol
            _hoverRow = _Row
            _hoverCol = _Col
            If _OldRow >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(_OldRow, _OldCol))
            If _Row >= 0 Then RaiseEvent MouseEnterCell(Me, New RowColEventArgs(_Row, _Col))
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            _mousePt = e.Location
            UpdateHover()
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            ' 子コントロール（編集ボックス等）の上へ出たときも含む
            _mousePt = New Point(-1, -1)
            UpdateHover()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _mousePt = e.Location
            EndEdit(True)
            If CanFocus Then Focus()
            If e.Button = MouseButtons.Left Then
                Dim _Row As Integer = MouseRow
                Dim _Col As Integer = MouseCol
                If _Row >= 0 AndAlso _Col >= 0 Then
                    Dim _Range As CellRange = GetMergedRange(_Row, _Col)
                    _curRow = _Range.r1
                    _curCol = _Range.c1
                    Invalidate()
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _mousePt = e.Location
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            EnsureLayout()
            If _maxScrollY > 0 Then ScrollTo(_scrollX, _scrollY - Math.Sign(e.Delta) * 3 * 20)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If MouseRow >= 0 AndAlso MouseCol >= 0 Then StartEditing(Nothing)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Only F2 is handled. Arrow keys, Tab, Home and End do not move the current cell as
            ' they do in the library.
            If e.KeyCode = Keys.F2 Then StartEditing(Nothing)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
                StartEditing(e.KeyChar.ToString())
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
#End Region

#Region "編集"
        ' AllowEditing のとき現在セルを編集する（BeforeEdit で Cancel なら編集しない）
        Private Sub StartEditing(typed As String)
            If Not _allowEditing OrElse _curRow < 0 OrElse _curRow >= _rows.Count OrElse _curCol < 0 OrElse _curCol >= _cols.Count Then Return
            Dim _Row As Integer = _curRow
            Dim _Col As Integer = _curCol
            Dim _Args As New RowColEventArgs(_Row, _Col)
            ' Only BeforeEdit is raised before editing starts here. The library also raises
            ' StartEdit once the editor opens.
            RaiseEvent BeforeEdit(Me, _Args)
            If _Args.Cancel Then Return
            EnsureLayout()
            Dim _Rect As Rectangle = RangeRect(GetMergedRange(_Row, _Col))
            Dim _Style As CellStyle = EffectiveStyle(_Row, _Col)
            If _editor Is Nothing Then
                _editor = New GridEditor
                _editor.BorderStyle = System.Windows.Forms.BorderStyle.None
                _editor.AutoSize = False
                _editor.Visible = False
                AddHandler _editor.KeyDown, AddressOf Editor_KeyDown
                AddHandler _editor.LostFocus, Sub() EndEdit(True)
                Controls.Add(_editor)
            End If
            _editor.Font = _Style.Font
            _editor.ForeColor = _Style.ForeColor
            _editor.BackColor = If(_Style.BackColor.A = 255, _Style.BackColor, SystemColors.Window)
            _editor.TextAlign = If(_Style.TextAlign = TextAlignEnum.RightCenter, HorizontalAlignment.Right,
                                   If(_Style.TextAlign = TextAlignEnum.CenterCenter, HorizontalAlignment.Center, HorizontalAlignment.Left))
            _editor.Bounds = New Rectangle(_Rect.X, _Rect.Y, Math.Max(1, _Rect.Width - 1), Math.Max(1, _Rect.Height - 1))
            Dim _Value As Object = _rows._list(_Row).GetData(_Col)
            _editor.Text = If(typed, If(_Value Is Nothing, "", _Value.ToString()))
            _editRow = _Row
            _editCol = _Col
            _editor.Visible = True
            _editor.Focus()
            If typed Is Nothing Then
                _editor.SelectAll()
            Else
                _editor.SelectionStart = _editor.Text.Length
            End If
        End Sub

        ' 編集を終える。commit なら入力をスタイルの DataType に変えて格納（変えられなければ元の値のまま）
        Private Sub EndEdit(commit As Boolean)
            If _editRow < 0 Then Return
            Dim _Row As Integer = _editRow
            Dim _Col As Integer = _editCol
            _editRow = -1
            _editCol = -1
            Dim _HadFocus As Boolean = _editor.Focused
            If commit AndAlso _Row < _rows.Count AndAlso _Col < _cols.Count Then
                Dim _Text As String = _editor.Text
                Dim _Type As Type = EffectiveStyle(_Row, _Col).DataType
                Dim _Value As Object = _Text
                Dim _Ok As Boolean = True
                If _Type IsNot Nothing AndAlso _Type IsNot GetType(String) Then
                    If _Text.Trim() = "" Then
                        _Value = Nothing
                    Else
                        Try
                            _Value = Convert.ChangeType(_Text.Trim(), _Type, CultureInfo.CurrentCulture)
                        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
                            _Ok = False
                        End Try
                    End If
                End If
                ' Committing stores the value and raises no ValidateEdit or AfterEdit event, both
                ' of which the library raises around a commit.
                If _Ok Then _rows._list(_Row).SetData(_Col, _Value) Else Microsoft.VisualBasic.Beep()
            End If
            _editor.Visible = False
            If _HadFocus AndAlso CanFocus Then Focus()
            Invalidate()
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                ' Enter only commits here, and the current cell stays where it is. With default
                ' settings, the library also moves the cursor down one row.
                EndEdit(True)
            ElseIf e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                EndEdit(False)
            End If
        End Sub
#End Region
    End Class

    ' 編集ボックス（Enter / Esc をフォームの既定ボタンに渡さない）
    Friend Class GridEditor
        Inherits TextBox

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            If keyData = Keys.Enter OrElse keyData = Keys.Escape Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function
    End Class

    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class

End Namespace
