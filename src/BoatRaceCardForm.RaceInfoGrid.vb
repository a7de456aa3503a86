' Rebuilds the race-info grid as one empty row of nine columns with fixed widths, then sizes the
' control to fit those cells and places the docking tab just below it. Redraw stays off while the
' grid is rebuilt and is switched back on in Finally, and any exception goes to
' ErrorModule.ExceptionProcess.
Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    Private Sub ClearC1FlexGridRaceInfo1()
        Try
            C1FlexGridRaceInfo1.Clear()
            ' Painting is held off so the grid is not redrawn after every layout change below.
            C1FlexGridRaceInfo1.Redraw = False
            C1FlexGridRaceInfo1.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            C1FlexGridRaceInfo1.Styles.Normal.WordWrap = True
            ' The width settings below address indexes 0 to 8, so they depend on this count of
            ' nine.
            C1FlexGridRaceInfo1.Cols.Count = 9
            C1FlexGridRaceInfo1.Rows.Count = 1
            C1FlexGridRaceInfo1.Rows.Fixed = 0
            C1FlexGridRaceInfo1.Rows.Frozen = 0
            C1FlexGridRaceInfo1.Cols.Fixed = 0
            C1FlexGridRaceInfo1.Cols.Frozen = 0
            C1FlexGridRaceInfo1.AllowEditing = False
            C1FlexGridRaceInfo1.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            C1FlexGridRaceInfo1.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            C1FlexGridRaceInfo1.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            C1FlexGridRaceInfo1.ScrollBars = System.Windows.Forms.ScrollBars.None
            C1FlexGridRaceInfo1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            C1FlexGridRaceInfo1.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            C1FlexGridRaceInfo1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
            C1FlexGridRaceInfo1.Rows(0).Height = 30
            C1FlexGridRaceInfo1.Cols(0).Width = 115
            C1FlexGridRaceInfo1.Cols(1).Width = 200
            C1FlexGridRaceInfo1.Cols(2).Width = 50
            C1FlexGridRaceInfo1.Cols(3).Width = 90
            C1FlexGridRaceInfo1.Cols(4).Width = 70
            C1FlexGridRaceInfo1.Cols(5).Width = 580
            C1FlexGridRaceInfo1.Cols(6).Width = 230
            C1FlexGridRaceInfo1.Cols(7).Width = 310
            C1FlexGridRaceInfo1.Cols(8).Width = 230
            C1FlexGridRaceInfo1(0, 0) = ""
            C1FlexGridRaceInfo1(0, 1) = ""
            C1FlexGridRaceInfo1(0, 2) = ""
            C1FlexGridRaceInfo1(0, 3) = ""
            C1FlexGridRaceInfo1(0, 4) = ""
            C1FlexGridRaceInfo1(0, 5) = ""
            C1FlexGridRaceInfo1(0, 6) = ""
            C1FlexGridRaceInfo1(0, 7) = ""
            C1FlexGridRaceInfo1(0, 8) = ""
            ' Column widths sum to 115+200+50+90+70+580+230+310+230 = 1875, and the single row
            ' gives a height of 30.
            Dim totalWidth As Integer = 0
            Dim totalHeight As Integer
            Dim col As Integer
            For col = 0 To C1FlexGridRaceInfo1.Cols.Count - 1
                totalWidth = totalWidth + C1FlexGridRaceInfo1.Cols(col).Width
            Next
            totalHeight = 0
            For row As Integer = 0 To C1FlexGridRaceInfo1.Rows.Count - 1
                totalHeight = totalHeight + C1FlexGridRaceInfo1.Rows(row).Height
            Next
            ' Scroll bars are off, so the control is sized to cover every cell, with 2 extra
            ' pixels for the border: 1877 by 32.
            C1FlexGridRaceInfo1.Width = totalWidth + 2
            C1FlexGridRaceInfo1.Height = totalHeight + 2
            C1FlexGridRaceInfo1.Left = 3
            C1FlexGridRaceInfo1.Top = 40
            ' With Top 40 and Height 32, the tab's Top becomes 75, 3 pixels below the grid.
            C1DockingTab1.Top = C1FlexGridRaceInfo1.Top + C1FlexGridRaceInfo1.Height + 3
            C1DockingTab1.Left = C1FlexGridRaceInfo1.Left
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        Finally
            ' Redraw is turned back on here even when an earlier step threw.
            C1FlexGridRaceInfo1.Redraw = True
        End Try
    End Sub
End Class
