' ComponentOne C1FlexGrid の代わり（stand-in for ComponentOne C1FlexGrid）: セルスタイル。
' 設定していない項目は親（Styles.Normal）から受け継ぐ。スタイルを変えるとグリッドを描き直す。
Imports System.Drawing
Imports System.Collections.Generic

Namespace C1.Win.C1FlexGrid

    Public Class CellStyle
        Friend _owner As CellStyleCollection
        Friend _parent As CellStyle
        Private _name As String
        Private _dataType As Type
        Private _textAlign As TextAlignEnum?
        Private _backColor As Color?
        Private _foreColor As Color?
        Private _font As Font
        Private _backgroundImage As Image
        Private _backgroundImageLayout As ImageAlignEnum?
        Private _wordWrap As Boolean?
        Private _border As CellBorder
        Private _imageAlign As ImageAlignEnum
        Private _textEffect As TextEffectEnum
        Private _textDirection As TextDirectionEnum

        Friend Sub New(owner As CellStyleCollection, name As String, parent As CellStyle)
            _owner = owner
            _name = name
            _parent = parent
            _border = New CellBorder(Me)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ' 編集したテキストをこの型に変換して格納する
        Public Property DataType As Type
            Get
                If _dataType Is Nothing AndAlso _parent IsNot Nothing Then Return _parent.DataType
                Return _dataType
            End Get
            Set(value As Type)
                _dataType = value
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                If _textAlign.HasValue Then Return _textAlign.Value
                If _parent IsNot Nothing Then Return _parent.TextAlign
                Return TextAlignEnum.LeftCenter
            End Get
            Set(value As TextAlignEnum)
                _textAlign = value
                Changed()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                If _backColor.HasValue Then Return _backColor.Value
                If _parent IsNot Nothing Then Return _parent.BackColor
                Return SystemColors.Window
            End Get
            Set(value As Color)
                _backColor = value
                Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                If _foreColor.HasValue Then Return _foreColor.Value
                If _parent IsNot Nothing Then Return _parent.ForeColor
                Return SystemColors.WindowText
            End Get
            Set(value As Color)
                _foreColor = value
                Changed()
            End Set
        End Property

        ' 未設定ならグリッドの Font
        Public Property Font As Font
            Get
                If _font IsNot Nothing Then Return _font
                If _parent IsNot Nothing Then Return _parent.Font
                Return _owner._grid.Font
            End Get
            Set(value As Font)
                _font = value
                Changed()
            End Set
        End Property

        Public Property BackgroundImage As Image
            Get
                If _backgroundImage Is Nothing AndAlso _parent IsNot Nothing Then Return _parent.BackgroundImage
                Return _backgroundImage
            End Get
            Set(value As Image)
                _backgroundImage = value
                Changed()
            End Set
        End Property

        Public Property BackgroundImageLayout As ImageAlignEnum
            Get
                If _backgroundImageLayout.HasValue Then Return _backgroundImageLayout.Value
                If _parent IsNot Nothing Then Return _parent.BackgroundImageLayout
                Return ImageAlignEnum.Tile
            End Get
            Set(value As ImageAlignEnum)
                _backgroundImageLayout = value
                Changed()
            End Set
        End Property

        ' True なら折り返す（CrLf はどちらでも改行になる）
        Public Property WordWrap As Boolean
            Get
                If _wordWrap.HasValue Then Return _wordWrap.Value
                If _parent IsNot Nothing Then Return _parent.WordWrap
                Return False
            End Get
            Set(value As Boolean)
                _wordWrap = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Border As CellBorder
            Get
                Return _border
            End Get
        End Property

        ' セル画像は無いので覚えるだけ
        Public Property ImageAlign As ImageAlignEnum
            Get
                Return _imageAlign
            End Get
            Set(value As ImageAlignEnum)
                _imageAlign = value
            End Set
        End Property

        Public Property TextEffect As TextEffectEnum
            Get
                Return _textEffect
            End Get
            Set(value As TextEffectEnum)
                _textEffect = value
            End Set
        End Property

        Public Property TextDirection As TextDirectionEnum
            Get
                Return _textDirection
            End Get
            Set(value As TextDirectionEnum)
                _textDirection = value
            End Set
        End Property

        Friend Sub Changed()
            _owner._grid.InvalidateGrid()
        End Sub
    End Class

    ' セルの罫線（右と下の 1 ピクセル線）
    Public Class CellBorder
        ''' <summary>
        ''' This border has only a color. C1FlexGrid's CellBorder also has Style, Width and
        ''' Direction, so borders here cannot be changed from the 1-pixel right and bottom lines.
        ''' </summary>
        Private _style As CellStyle
        Private _color As Color?

        Friend Sub New(style As CellStyle)
            _style = style
        End Sub

        Public Property Color As Color
            Get
                If _color.HasValue Then Return _color.Value
                If _style._parent IsNot Nothing Then Return _style._parent.Border.Color
                Return SystemColors.ControlDark
            End Get
            Set(value As Color)
                _color = value
                _style.Changed()
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Friend _grid As C1FlexGridBase
        ' 名前は大文字小文字を区別しない（"OutPut.…" も "Output.…" を引く）
        Private _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Only three built-in styles, and only Normal and Fixed get defaults here (Frozen adds
        ''' nothing of its own). C1FlexGrid has more built-in styles, such as Alternate, Highlight
        ''' and Focus, which code here cannot reach.
        ''' </summary>
        Private _normal As CellStyle
        Private _fixed As CellStyle
        Private _frozen As CellStyle

        Friend Sub New(grid As C1FlexGridBase)
            _grid = grid
            _normal = New CellStyle(Me, "Normal", Nothing)
            _fixed = New CellStyle(Me, "Fixed", _normal)
            _fixed.BackColor = SystemColors.Control
            _fixed.ForeColor = SystemColors.ControlText
            _frozen = New CellStyle(Me, "Frozen", _normal)
        End Sub

        ' 同じ名前が既にあればそれを返す
        Public Function Add(name As String) As CellStyle
            Dim _Style As CellStyle = Nothing
            If Not _styles.TryGetValue(name, _Style) Then
                _Style = New CellStyle(Me, name, _normal)
                _styles.Add(name, _Style)
            End If
            Return _Style
        End Function

        Public ReadOnly Property Normal As CellStyle
            Get
                Return _normal
            End Get
        End Property

        Public ReadOnly Property Fixed As CellStyle
            Get
                Return _fixed
            End Get
        End Property

        Public ReadOnly Property Frozen As CellStyle
            Get
                Return _frozen
            End Get
        End Property

        ' 登録の無い名前（空文字も）は Nothing
        Friend Function Find(name As String) As CellStyle
            Dim _Style As CellStyle = Nothing
            If name IsNot Nothing Then _styles.TryGetValue(name, _Style)
            Return _Style
        End Function
    End Class

End Namespace
