' Handles hover highlighting on row 2 of C1FlexGridCP, a running clock label, and three buttons
' that each open OriginalIndexNumberSetForm. When a dialog closes with OK, its settings replace
' _IndexNumberSetInfo. _ShussoHyo is then reloaded from DBAccess with those settings,
' CalcNoryokuShisuMaxMin runs, and SetShussoHyo redraws items 1 to 3, in that order.
Imports BoatCommander2.OriginalIndexNumberSetForm

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

#Region "C1FlexGrid Function"

#End Region

#Region "C1FlexGrid Event"

    Private Sub C1FlexGridCP_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridCP.MouseEnterCell

        ' Any row or column index at or past the grid's count returns before styling. Negative
        ' indexes are not filtered here.
        If e.Row >= CType(sender, C1.Win.C1FlexGrid.C1FlexGridBase).Rows.Count OrElse e.Col >= CType(sender, C1.Win.C1FlexGrid.C1FlexGridBase).Cols.Count Then
            Return
        End If

        Dim RowIndex As Integer = e.Row
        Dim ColumnIndex As Integer = e.Col

        If RowIndex = 2 Then
            ' Columns 0 and 1 share one style anchor at column 0, and higher columns share one at
            ' column 2. Hovering (2,1) styles (2,0), and hovering (2,3) styles (2,2).
            If ColumnIndex <= 1 Then
                C1FlexGridCP.SetCellStyle(RowIndex, 0, "FocusBtn")
            Else
                C1FlexGridCP.SetCellStyle(RowIndex, 2, "FocusBtn")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors MouseEnterCell with "NormalBtn". Keep the same bounds check and column split, or a
    ''' highlight may never be cleared.
    ''' </summary>
    Private Sub C1FlexGridCP_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridCP.MouseLeaveCell
        If e.Row >= CType(sender, C1.Win.C1FlexGrid.C1FlexGridBase).Rows.Count OrElse e.Col >= CType(sender, C1.Win.C1FlexGrid.C1FlexGridBase).Cols.Count Then
            Return
        End If

        Dim RowIndex As Integer = e.Row
        Dim ColumnIndex As Integer = e.Col

        If RowIndex = 2 Then
            If ColumnIndex <= 1 Then
                C1FlexGridCP.SetCellStyle(RowIndex, 0, "NormalBtn")
            Else
                C1FlexGridCP.SetCellStyle(RowIndex, 2, "NormalBtn")
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Formats the time as 24-hour text, then StrConv Wide turns it into full-width characters.
        LblTime.Text = StrConv(Now.ToString("HH:mm:ss"), VbStrConv.Wide)

    End Sub

#End Region
    ''' <summary>
    ''' Passes 1 to the dialog. Any result other than OK leaves all state unchanged.
    ''' </summary>
    Private Sub BtnIndex1Set_Click(sender As System.Object, e As System.EventArgs) Handles BtnIndex1Set.Click

        Using fr As New OriginalIndexNumberSetForm(1)
            Dim ret As DialogResult = fr.ShowDialog(Me)

            If ret = System.Windows.Forms.DialogResult.OK Then
                ' Takes the dialog's settings before the reload, because GetShussoHyo receives
                ' them.
                _IndexNumberSetInfo = fr.GetEnvSetReg()
                _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                ' Recomputes after the reload and before the redraw loop, so drawing follows the
                ' new data.
                CalcNoryokuShisuMaxMin()
                For i As Integer = 1 To 3
                    SetShussoHyo(i)
                Next
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Same flow as BtnIndex1Set_Click, passing 2 to the dialog.
    ''' </summary>
    Private Sub BtnIndex2Set_Click(sender As System.Object, e As System.EventArgs) Handles BtnIndex2Set.Click

        Using fr As New OriginalIndexNumberSetForm(2)
            Dim ret As DialogResult = fr.ShowDialog(Me)

            If ret = System.Windows.Forms.DialogResult.OK Then
                _IndexNumberSetInfo = fr.GetEnvSetReg()
                _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                CalcNoryokuShisuMaxMin()
                For i As Integer = 1 To 3
                    SetShussoHyo(i)
                Next
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Same flow as BtnIndex1Set_Click, passing 3 to the dialog.
    ''' </summary>
    Private Sub BtnIndex3Set_Click(sender As System.Object, e As System.EventArgs) Handles BtnIndex3Set.Click

        Using fr As New OriginalIndexNumberSetForm(3)
            Dim ret As DialogResult = fr.ShowDialog(Me)

            If ret = System.Windows.Forms.DialogResult.OK Then
                _IndexNumberSetInfo = fr.GetEnvSetReg()
                _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                CalcNoryokuShisuMaxMin()
                For i As Integer = 1 To 3
                    SetShussoHyo(i)
                Next
            End If
        End Using

    End Sub
End Class
