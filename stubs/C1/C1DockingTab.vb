' ComponentOne C1Command の代わり（stand-in for ComponentOne C1DockingTab / C1DockingTabPage）:
' WinForms の TabControl / TabPage の上に、デザイナーが設定するプロパティだけを足したもの。
' タブを押すとページが切り替わる。ページは枠無しでタブの高さ + 1 の位置から下を占める。
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace C1.Win.C1Command

    <Flags>
    Public Enum ButtonLookFlags
        Text = 1
        Image = 2
        TextAndImage = Text Or Image
    End Enum

    ' 以下はデザイナーが CType(n, …) で入れるだけ
    Public Enum TabSizeModeEnum
        ''' <summary>
        ''' Each enum here names a single member, unlike the library's enums, which define several
        ''' sizing modes, tab styles and visual styles. Other numbers the designer casts in still
        ''' convert, but they have no name and change nothing in this stub.
        ''' </summary>
        Normal
    End Enum

    Public Enum TabStyleEnum
        [Default]
    End Enum

    Public Enum TabTextDirectionEnum
        Horizontal
    End Enum

    Public Enum VisualStyle
        Custom
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub New()
            ' タブはページの色設定（TabBackColor… / TabForeColor…）で描く
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        ' ページの領域: タブの下、枠無し
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim _Top As Integer = ItemSize.Height + 1
                Return New Rectangle(0, _Top, Math.Max(0, Width), Math.Max(0, Height - _Top))
            End Get
        End Property

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= TabPages.Count Then Return
            Dim _Page As TabPage = TabPages(e.Index)
            Dim _Selected As Boolean = (e.Index = SelectedIndex)
            Dim _Back As Color = SystemColors.Control
            Dim _Fore As Color = SystemColors.ControlText
            Dim _DockingPage As C1DockingTabPage = TryCast(_Page, C1DockingTabPage)
            If _DockingPage IsNot Nothing Then
                _Back = If(_Selected, _DockingPage.TabBackColorSelected, _DockingPage.TabBackColor)
                _Fore = If(_Selected, _DockingPage.TabForeColorSelected, _DockingPage.TabForeColor)
            End If
            Using _Brush As New SolidBrush(_Back)
                e.Graphics.FillRectangle(_Brush, e.Bounds)
            End Using
            Dim _Font As Font = Font
            If _Selected AndAlso SelectedTabBold AndAlso Not Font.Bold Then _Font = New Font(Font, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, _Page.Text, _Font, e.Bounds, _Fore,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            If _Font IsNot Font Then _Font.Dispose()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Invalidate()
        End Sub

        Public Property SelectedTabBold As Boolean
        ' 以下は見た目の細部で、覚えるだけ
        Public Property BorderStyle As System.Windows.Forms.BorderStyle
        Public Property Indent As Integer
        Public Property ShowTabList As Boolean
        Public Property TabAreaSpacing As Integer
        Public Property TabLook As ButtonLookFlags
        Public Property TabSizeMode As TabSizeModeEnum
        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property TabTextAlignment As StringAlignment
        Public Property TextDirection As TabTextDirectionEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Private _tabBackColor As Color = SystemColors.Control
        Private _tabBackColorSelected As Color = SystemColors.Control
        Private _tabForeColor As Color = SystemColors.ControlText
        Private _tabForeColorSelected As Color = SystemColors.ControlText

        Public Property TabBackColor As Color
            Get
                Return _tabBackColor
            End Get
            Set(value As Color)
                _tabBackColor = value
                RepaintTabs()
            End Set
        End Property

        Public Property TabBackColorSelected As Color
            Get
                Return _tabBackColorSelected
            End Get
            Set(value As Color)
                _tabBackColorSelected = value
                RepaintTabs()
            End Set
        End Property

        Public Property TabForeColor As Color
            Get
                Return _tabForeColor
            End Get
            Set(value As Color)
                _tabForeColor = value
                RepaintTabs()
            End Set
        End Property

        Public Property TabForeColorSelected As Color
            Get
                Return _tabForeColorSelected
            End Get
            Set(value As Color)
                _tabForeColorSelected = value
                RepaintTabs()
            End Set
        End Property

        Private Sub RepaintTabs()
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub
    End Class

End Namespace
