' ComponentOne C1FlexGrid の代わり（stand-in for ComponentOne C1FlexGrid）: 行・列・結合範囲。
' 行がセルの値とスタイルを持つ。Height / Width は既定サイズのとき -1 を返す（ComponentOne と同じ）。
Imports System.Drawing
Imports System.Collections.Generic

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Holds only Index, Height and per-cell storage. C1FlexGrid's Row also has members such as
    ''' Visible, Style and UserData, which are not available here.
    ''' </summary>
    Public Class Row
        Friend _grid As C1FlexGridBase
        Friend _index As Integer
        Friend _height As Integer = -1
        Friend _data() As Object
        Friend _style() As CellStyle

        Friend Sub New(grid As C1FlexGridBase, index As Integer)
            _grid = grid
            _index = index
        End Sub

        ' グリッドから外れた行は -1
        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = If(value < 0, -1, value)
                _grid.ShapeChanged()
            End Set
        End Property

        Friend Function GetData(col As Integer) As Object
            If _data Is Nothing OrElse col >= _data.Length Then Return Nothing
            Return _data(col)
        End Function

        Friend Sub SetData(col As Integer, value As Object)
            If _data Is Nothing OrElse col >= _data.Length Then ReDim Preserve _data(_grid.Cols.Count - 1)
            _data(col) = value
        End Sub

        Friend Function GetStyle(col As Integer) As CellStyle
            If _style Is Nothing OrElse col >= _style.Length Then Return Nothing
            Return _style(col)
        End Function

        Friend Sub SetStyle(col As Integer, value As CellStyle)
            If _style Is Nothing OrElse col >= _style.Length Then ReDim Preserve _style(_grid.Cols.Count - 1)
            _style(col) = value
        End Sub

        ' 列数を減らしたとき、外れた列のセルを捨てる
        Friend Sub Truncate(count As Integer)
            If _data IsNot Nothing AndAlso _data.Length > count Then ReDim Preserve _data(count - 1)
            If _style IsNot Nothing AndAlso _style.Length > count Then ReDim Preserve _style(count - 1)
        End Sub
    End Class

    Public Class Column
        Friend _grid As C1FlexGridBase
        Friend _index As Integer
        Friend _width As Integer = -1

        Friend Sub New(grid As C1FlexGridBase, index As Integer)
            _grid = grid
            _index = index
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        ' 0 で列を隠す
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = If(value < 0, -1, value)
                _grid.ShapeChanged()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rows can be added or dropped only at the end, through Count. C1FlexGrid's Rows.Add, Insert
    ''' and Remove do not exist in this stub.
    ''' </summary>
    Public Class RowCollection
        Friend _grid As C1FlexGridBase
        Friend _list As New List(Of Row)
        Private _fixed As Integer = 1
        Private _frozen As Integer
        Private _defaultSize As Integer = 20

        Friend Sub New(grid As C1FlexGridBase, count As Integer)
            _grid = grid
            Me.Count = count
        End Sub

        ' 増やした行は空、減らした行はセルごと捨てる
        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                Do While _list.Count < value
                    _list.Add(New Row(_grid, _list.Count))
                Loop
                If _list.Count > value Then
                    For _idx As Integer = value To _list.Count - 1
                        _list(_idx)._index = -1
                    Next
                    _list.RemoveRange(value, _list.Count - value)
                End If
                _grid.ShapeChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return _list(index)
            End Get
        End Property

        ' 固定行: Styles.Fixed で描き、スクロールしない
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                _grid.ShapeChanged()
            End Set
        End Property

        ' 固定行の下で、スクロールしない行
        Public Property Frozen As Integer
            Get
                Return _frozen
            End Get
            Set(value As Integer)
                _frozen = Math.Max(0, value)
                _grid.ShapeChanged()
            End Set
        End Property

        ' 高さを決めていない行の高さ
        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                _defaultSize = Math.Max(0, value)
                _grid.ShapeChanged()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Friend _grid As C1FlexGridBase
        Friend _list As New List(Of Column)
        Private _fixed As Integer = 1
        Private _frozen As Integer
        ''' <summary>
        ''' This is Friend and has no property, so columns stay 75 pixels wide by default.
        ''' C1FlexGrid lets callers set this through Cols.DefaultSize.
        ''' </summary>
        Friend _defaultSize As Integer = 75

        Friend Sub New(grid As C1FlexGridBase, count As Integer)
            _grid = grid
            Me.Count = count
        End Sub

        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                Do While _list.Count < value
                    _list.Add(New Column(_grid, _list.Count))
                Loop
                If _list.Count > value Then
                    For _idx As Integer = value To _list.Count - 1
                        _list(_idx)._index = -1
                    Next
                    _list.RemoveRange(value, _list.Count - value)
                    For Each _Row As Row In _grid.Rows._list
                        _Row.Truncate(value)
                    Next
                End If
                _grid.ShapeChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return _list(index)
            End Get
        End Property

        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                _grid.ShapeChanged()
            End Set
        End Property

        Public Property Frozen As Integer
            Get
                Return _frozen
            End Get
            Set(value As Integer)
                _frozen = Math.Max(0, value)
                _grid.ShapeChanged()
            End Set
        End Property
    End Class

    ' セル範囲（左上 r1,c1 から右下 r2,c2）
    Public Structure CellRange
        ''' <summary>
        ''' These fields are Friend, while C1FlexGrid's CellRange exposes r1, c1, r2 and c2
        ''' publicly, so code outside this assembly cannot fill a range directly.
        ''' </summary>
        Friend r1 As Integer
        Friend c1 As Integer
        Friend r2 As Integer
        Friend c2 As Integer
    End Structure

    ' 結合するセル範囲。結合範囲は左上セルの値とスタイルで 1 回だけ描く
    Public Class CellRangeCollection
        Friend _grid As C1FlexGridBase
        Friend _list As New List(Of CellRange)

        Friend Sub New(grid As C1FlexGridBase)
            _grid = grid
        End Sub

        Public Function Add(range As CellRange) As Integer
            _list.Add(range)
            _grid.MergesChanged()
            Return _list.Count - 1
        End Function
    End Class

    ' ツリー表示は使わないので線の色を覚えるだけ
    Public Class GridTree
        Private _lineColor As Color = Color.Black

        Public Property LineColor As Color
            Get
                Return _lineColor
            End Get
            Set(value As Color)
                _lineColor = value
            End Set
        End Property
    End Class

End Namespace
