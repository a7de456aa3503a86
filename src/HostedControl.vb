' Keeps a WinForms control laid over one cell of a C1FlexGrid, following the cell by its Row and
' Column objects. The constructor adds the control to the grid; after that the caller calls
' UpdatePosition or UpdatePosition1 whenever layout or scrolling changes, to size the control to
' the cell and show or hide it. Both return False once the row or column is gone, and True
' otherwise.
Imports System.Drawing
Imports System.Math
Imports C1.Win.C1FlexGrid

Class HostedControl
    Friend _flex As C1FlexGrid
    Friend _ctl As Control
    ''' <summary>
    ''' Row and Column objects are kept rather than indexes, and Index is read fresh on each update,
    ''' so the control follows inserted, removed or moved rows.
    ''' </summary>
    Friend _row As Row
    Friend _col As Column

    Private FONT_FAMILY As String = "游ゴシック"
    Private FONT_SIZE As Single = 9F
    Private FONT_STYLE As FontStyle = FontStyle.Regular
    Private _font As Font
    Private _boldFont As Font

    Friend Sub New(flex As C1FlexGrid, hosted As Control, row As Integer, col As Integer)
        _flex = flex
        _ctl = hosted
        _row = flex.Rows(row)
        _col = flex.Cols(col)

        _flex.Controls.Add(_ctl)
    End Sub

    Friend Function UpdatePosition() As Boolean
        Dim iRow As Integer = _row.Index
        Dim iCol As Integer = _col.Index

        ' A negative index is treated as the row or column having been removed, and False tells
        ' the caller this host is finished.
        If (iRow < 0 OrElse iCol < 0) Then Return False

        Dim rc As Rectangle = _flex.GetCellRect(iRow, iCol, False)

        ' A cell that is empty-sized or scrolled out of view only hides the control and still
        ' returns True, since it may come back into view.
        If (rc.Width <= 0 OrElse rc.Height <= 0 OrElse Not rc.IntersectsWith(_flex.ClientRectangle)) Then
            _ctl.Visible = False
            Return True
        End If

        ' Shrinking by one pixel keeps the grid lines on the right and bottom edges visible; an
        ' 80x20 cell gives a 79x19 control.
        rc.Height = rc.Height - 1
        rc.Width = rc.Width - 1

        ' The font is created once, on first use, and reused.
        If _font Is Nothing Then _font = New Font(FONT_FAMILY, FONT_SIZE, FONT_STYLE)
        _ctl.Font = _font

        _ctl.Bounds = rc
        _ctl.Padding = New Padding(5, 0, 0, 0)
        _ctl.BackColor = SystemColors.Control

        _ctl.Visible = True

        Return True
    End Function

    Friend Function UpdatePosition1() As Boolean
        Dim iRow As Integer = _row.Index
        Dim iCol As Integer = _col.Index

        If (iRow < 0 OrElse iCol < 0) Then Return False

        Dim rc As Rectangle = _flex.GetCellRect(iRow, iCol, False)

        If (rc.Width <= 0 OrElse rc.Height <= 0 OrElse Not rc.IntersectsWith(_flex.ClientRectangle)) Then
            _ctl.Visible = False
            Return True
        End If

        rc.Height = rc.Height - 1
        rc.Width = rc.Width - 1

        If _boldFont Is Nothing Then _boldFont = New Font("游ゴシック", 9, FontStyle.Bold)
        _ctl.Font = _boldFont
        _ctl.Bounds = rc
        _ctl.Padding = New Padding(5, 0, 0, 0)
        _ctl.BackColor = SystemColors.Control

        _ctl.Visible = True

        ' Matching is exact, and any other text keeps the SystemColors.Control background set
        ' above.
        If (_ctl.Text = "単勝式") Then
            _ctl.BackColor = Color.FromArgb(255, 128, 0)
        ElseIf (_ctl.Text = "複勝式") Then
            _ctl.BackColor = Color.FromArgb(255, 192, 128)
        ElseIf (_ctl.Text = "２連単") Then
            _ctl.BackColor = Color.FromArgb(255, 255, 128)
        ElseIf (_ctl.Text = "２連複") Then
            _ctl.BackColor = Color.FromArgb(128, 255, 128)
        ElseIf (_ctl.Text = "拡連複") Then
            _ctl.BackColor = Color.FromArgb(128, 255, 255)
        ElseIf (_ctl.Text = "３連単") Then
            _ctl.BackColor = Color.FromArgb(192, 192, 255)
        ElseIf (_ctl.Text = "３連複") Then
            _ctl.BackColor = Color.FromArgb(255, 128, 255)
        End If

        Return True
    End Function
End Class
