' Gives each boat-number check box in the formation entry grids a visible on/off state. When a box
' becomes checked, its text and background take the colors that
' AppProgramAdmin.BoatRaceInfo.GetTeiBanColor returns for that box's boat number. In any other
' state, both colors go back to the shared FRCOLOR_SHABAN_CHKOFF and BGCOLOR_SHABAN_CHKOFF
' constants. Every handler follows the same pattern and differs only in the control it touches and
' the number it passes, so a given boat gets the same color in every finishing column and in both
' formations. Each handler runs on CheckedChanged, so colors follow the box whether a click or
' code changed it. Any exception goes to ExceptionProcess and does not leave the event.
Option Strict Off
Option Explicit On
Imports BoatRaceCom.BoatRaceInfo

Partial Friend Class KaimeAddForm
    Inherits Form

#Region "フォームイベント"

    ''' <summary>
    ''' 第１着１号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo1.CheckedChanged
        ' Wraps the color lookup and both property writes, so a failure in any of them is reported
        ' through ExceptionProcess and does not escape the CheckedChanged event.
        Try
            ' Only CheckState.Checked takes the colored branch. Unchecked and, for a three-state
            ' box, Indeterminate both fall to the Else branch and get the off colors.
            If ChkF1Chaku1ShaNo1.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(1)
                ' The argument 1 matches this box's boat number, so checking it gives the same
                ' fore and back colors as every other boat-1 box on the form.
                ChkF1Chaku1ShaNo1.ForeColor = boatInfo.frColor
                ChkF1Chaku1ShaNo1.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Both off colors come from shared constants that do not depend on the boat, so
                ' every box outside the Checked state looks the same whatever its number.
                ChkF1Chaku1ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第１着２号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo2.CheckedChanged
        Try
            ' CheckedChanged is raised for changes made in code as well as for clicks, so code
            ' that checks or clears this box also repaints it here.
            If ChkF1Chaku1ShaNo2.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(2)
                ' Passes 2 to GetTeiBanColor. The returned ColorInfoStruct supplies frColor for
                ' the text, and bgColor for the background on the next line.
                ChkF1Chaku1ShaNo2.ForeColor = boatInfo.frColor
                ChkF1Chaku1ShaNo2.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku1ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' The check state has already changed before this handler runs. A failure reported
            ' here leaves the new state in place, with the colors possibly not updated.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第１着３号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo3.CheckedChanged
        Try
            ' Example: checking this box yields Checked, so boat 3's colors are applied. Clearing
            ' it yields Unchecked, so the two constants are restored.
            If ChkF1Chaku1ShaNo3.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(3)
                ChkF1Chaku1ShaNo3.ForeColor = boatInfo.frColor
                ' Both colors are read from the one boatInfo value fetched above, so the text and
                ' background always belong to the same boat entry.
                ChkF1Chaku1ShaNo3.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku1ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第１着４号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo4.CheckedChanged
        Try
            ' Reads CheckState, not the Boolean Checked property, and compares it with the single
            ' Checked value. Any other state counts as off.
            If ChkF1Chaku1ShaNo4.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(4)
                ' Boat 4's colors are looked up fresh on every check, so whatever GetTeiBanColor
                ' returns at that moment is what the box shows.
                ChkF1Chaku1ShaNo4.ForeColor = boatInfo.frColor
                ChkF1Chaku1ShaNo4.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Restoring the off colors here is what undoes the boat-4 coloring. Without this
                ' branch, a cleared box would keep showing boat 4's colors.
                ChkF1Chaku1ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第１着５号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo5.CheckedChanged
        Try
            ' Example: a user ticks this box, CheckState becomes Checked, and GetTeiBanColor(5)
            ' supplies the colors. Unticking it lands in the Else branch.
            If ChkF1Chaku1ShaNo5.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(5)
                ChkF1Chaku1ShaNo5.ForeColor = boatInfo.frColor
                ' The background is set to the same boat-5 entry as the text, so the two colors
                ' stay consistent with each other.
                ChkF1Chaku1ShaNo5.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku1ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Errors from the boat-5 lookup or from setting control colors end here, so the form
            ' keeps responding to later clicks.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第１着６号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku1ShaNo6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku1ShaNo6.CheckedChanged
        Try
            ' The same on/off rule as the other first-place boxes applies. Only the Checked state
            ' colors the box.
            If ChkF1Chaku1ShaNo6.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(6)
                ' Passes 6, the highest boat number used by these first-formation, first-place
                ' handlers, so this box shows boat 6's colors when checked.
                ChkF1Chaku1ShaNo6.ForeColor = boatInfo.frColor
                ChkF1Chaku1ShaNo6.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku1ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Resets to the shared off background, so boat 6's box is indistinguishable from
                ' any other cleared box.
                ChkF1Chaku1ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着１号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo1.CheckedChanged
        Try
            ' Second-place boxes use the same test as first-place ones, so the column a box sits
            ' in does not change how its state is judged.
            If ChkF1Chaku2ShaNo1.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(1)
                ' Passes 1 as the first-place boat-1 box does, so a boat's color does not depend
                ' on which finishing position it is picked for.
                ChkF1Chaku2ShaNo1.ForeColor = boatInfo.frColor
                ChkF1Chaku2ShaNo1.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku2ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Handles failures the same way as the first-place handlers, keeping error reporting
            ' uniform across the grid.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着２号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo2.CheckedChanged
        Try
            ' Example: checking second-place boat 2 gives Checked, so GetTeiBanColor(2) is used;
            ' clearing it restores the constants.
            If ChkF1Chaku2ShaNo2.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(2)
                ChkF1Chaku2ShaNo2.ForeColor = boatInfo.frColor
                ' The background comes from the same lookup result as the text color set just
                ' above.
                ChkF1Chaku2ShaNo2.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Puts the background back to the shared off value, which matches every other
                ' cleared box in every column.
                ChkF1Chaku2ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着３号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo3.CheckedChanged
        Try
            ' Only the box named in this handler is touched. Checking it does not alter the colors
            ' of boat 3's boxes in other columns.
            If ChkF1Chaku2ShaNo3.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(3)
                ' Boat 3 in second place shares its colors with boat 3 in first and third place,
                ' because all of them pass the same number.
                ChkF1Chaku2ShaNo3.ForeColor = boatInfo.frColor
                ChkF1Chaku2ShaNo3.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku2ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Any exception here is passed on and not rethrown, so the event source sees a normal
            ' return.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着４号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo4.CheckedChanged
        Try
            ' Indeterminate, if the box ever reaches it, is treated like Unchecked and gets the
            ' off colors.
            If ChkF1Chaku2ShaNo4.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(4)
                ' Applies boat 4's text color. The matching background follows on the next line
                ' from the same lookup result.
                ChkF1Chaku2ShaNo4.ForeColor = boatInfo.frColor
                ChkF1Chaku2ShaNo4.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Resets the second-place boat-4 background to the shared off value.
                ChkF1Chaku2ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着５号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo5.CheckedChanged
        Try
            ' Example: ticking second-place boat 5 gives Checked, so GetTeiBanColor(5) is used;
            ' unticking it restores FRCOLOR_SHABAN_CHKOFF and BGCOLOR_SHABAN_CHKOFF.
            If ChkF1Chaku2ShaNo5.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(5)
                ChkF1Chaku2ShaNo5.ForeColor = boatInfo.frColor
                ' The background is taken from the same boat-5 result as the text, keeping the
                ' pair consistent.
                ChkF1Chaku2ShaNo5.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku2ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Reports any failure without rethrowing it, as every handler in this region does.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第２着６号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku2ShaNo6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku2ShaNo6.CheckedChanged
        Try
            ' The same rule applies: Checked means boat colors, and every other state means off
            ' colors.
            If ChkF1Chaku2ShaNo6.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(6)
                ' Passes 6, so this box matches boat 6's coloring in the first and third place
                ' columns.
                ChkF1Chaku2ShaNo6.ForeColor = boatInfo.frColor
                ChkF1Chaku2ShaNo6.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku2ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Resetting here undoes the boat-6 coloring when the box is cleared, including
                ' when code clears it.
                ChkF1Chaku2ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着１号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo1.CheckedChanged
        Try
            ' Third-place boxes follow the identical state test, so all three finishing columns of
            ' the first formation behave alike.
            If ChkF1Chaku3ShaNo1.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(1)
                ' Boat 1 in third place shares its colors with boat 1 in the other columns,
                ' because the same number 1 is passed.
                ChkF1Chaku3ShaNo1.ForeColor = boatInfo.frColor
                ChkF1Chaku3ShaNo1.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku3ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' An exception in this third-place handler is reported like any other, so the grid
            ' stays usable.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着２号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo2.CheckedChanged
        Try
            ' Example: checking third-place boat 2 applies GetTeiBanColor(2). Any later change
            ' away from Checked restores the off colors.
            If ChkF1Chaku3ShaNo2.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(2)
                ChkF1Chaku3ShaNo2.ForeColor = boatInfo.frColor
                ' The background is set from the same lookup result as the text color.
                ChkF1Chaku3ShaNo2.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku3ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Failures are handed to ExceptionProcess, and the new check state stays as it is.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着３号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo3.CheckedChanged
        Try
            ' Only CheckState.Checked colors the box. Every other value restores the defaults.
            If ChkF1Chaku3ShaNo3.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(3)
                ' Boat 3's colors are applied, matching its boxes in first and second place.
                ChkF1Chaku3ShaNo3.ForeColor = boatInfo.frColor
                ChkF1Chaku3ShaNo3.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Returns the background to the shared off value used by every box in the grid.
                ChkF1Chaku3ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着４号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo4.CheckedChanged
        Try
            ' Repainting happens on every state change, so toggling the box several times always
            ' ends with colors that match its final state.
            If ChkF1Chaku3ShaNo4.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(4)
                ' Applies boat 4's text color from GetTeiBanColor(4). The background is set from
                ' the same result next.
                ChkF1Chaku3ShaNo4.ForeColor = boatInfo.frColor
                ChkF1Chaku3ShaNo4.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Restores the shared off background for the third-place boat-4 box.
                ChkF1Chaku3ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着５号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo5.CheckedChanged
        Try
            ' Example: a programmatic change that sets this box to Checked colors it with boat 5's
            ' entry, just as a click would.
            If ChkF1Chaku3ShaNo5.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(5)
                ' Boat 5 keeps the same colors in third place as in the earlier columns.
                ChkF1Chaku3ShaNo5.ForeColor = boatInfo.frColor
                ChkF1Chaku3ShaNo5.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF1Chaku3ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' The error path is the same as in every other handler: report and return.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 第３着６号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF1Chaku3ShaNo6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF1Chaku3ShaNo6.CheckedChanged
        Try
            ' The on/off rule is unchanged for the last third-place box.
            If ChkF1Chaku3ShaNo6.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(6)
                ' Passes 6, giving boat 6's colors in the third-place column.
                ChkF1Chaku3ShaNo6.ForeColor = boatInfo.frColor
                ChkF1Chaku3ShaNo6.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF1Chaku3ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Clearing this box returns it to the shared off background.
                ChkF1Chaku3ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着１号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo1.CheckedChanged
        Try
            ' The second formation's boxes use the same state test as the first formation's, so
            ' both grids judge on/off identically.
            If ChkF2Chaku1ShaNo1.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(1)
                ' Calls the same GetTeiBanColor with 1, so boat 1 looks the same in the second
                ' formation as in the first.
                ChkF2Chaku1ShaNo1.ForeColor = boatInfo.frColor
                ChkF2Chaku1ShaNo1.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku1ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Second-formation handlers route errors to the same ExceptionProcess as the first
            ' formation.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着２号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo2.CheckedChanged
        Try
            ' Example: checking second-formation first-place boat 2 applies GetTeiBanColor(2).
            ' Clearing it restores the constants.
            If ChkF2Chaku1ShaNo2.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(2)
                ChkF2Chaku1ShaNo2.ForeColor = boatInfo.frColor
                ' The background comes from the same boat-2 lookup result as the text.
                ChkF2Chaku1ShaNo2.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Uses the same off constants as the first formation, so cleared boxes match
                ' across both grids.
                ChkF2Chaku1ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着３号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo3.CheckedChanged
        Try
            ' Only the Checked state colors this box.
            If ChkF2Chaku1ShaNo3.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(3)
                ' Boat 3's colors are applied here, matching its boxes in the first formation.
                ChkF2Chaku1ShaNo3.ForeColor = boatInfo.frColor
                ChkF2Chaku1ShaNo3.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku1ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Failures are reported and not rethrown.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着４号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo4.CheckedChanged
        Try
            ' Indeterminate and Unchecked are both treated as off here too.
            If ChkF2Chaku1ShaNo4.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(4)
                ' Applies boat 4's text color. The background follows from the same result.
                ChkF2Chaku1ShaNo4.ForeColor = boatInfo.frColor
                ChkF2Chaku1ShaNo4.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Restores the shared off background.
                ChkF2Chaku1ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着５号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo5.CheckedChanged
        Try
            ' Example: ticking this box gives Checked, so GetTeiBanColor(5) is used; unticking it
            ' gives Unchecked and the off colors.
            If ChkF2Chaku1ShaNo5.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(5)
                ' Boat 5's colors in the second formation match those in the first.
                ChkF2Chaku1ShaNo5.ForeColor = boatInfo.frColor
                ChkF2Chaku1ShaNo5.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku1ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' The error is reported and the handler returns normally.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション１着６号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku1ShaNo6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku1ShaNo6.CheckedChanged
        Try
            ' The same state test as every other first-place box applies.
            If ChkF2Chaku1ShaNo6.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(6)
                ' Passes 6 for boat 6's colors in the second formation's first-place column.
                ChkF2Chaku1ShaNo6.ForeColor = boatInfo.frColor
                ChkF2Chaku1ShaNo6.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku1ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Returns the box to the shared off background.
                ChkF2Chaku1ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション２着１号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku2ShaNo1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku2ShaNo1.CheckedChanged
        Try
            ' The second formation's second-place boxes follow the same on/off rule.
            If ChkF2Chaku2ShaNo1.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(1)
                ' Boat 1's colors again, consistent with every other boat-1 box.
                ChkF2Chaku2ShaNo1.ForeColor = boatInfo.frColor
                ChkF2Chaku2ShaNo1.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku2ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku2ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Errors are routed to ExceptionProcess like the rest.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション２着２号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku2ShaNo2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku2ShaNo2.CheckedChanged
        Try
            ' Example: checking this box applies GetTeiBanColor(2). Clearing it restores the
            ' constants.
            If ChkF2Chaku2ShaNo2.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(2)
                ChkF2Chaku2ShaNo2.ForeColor = boatInfo.frColor
                ' Sets the background from the same lookup result as the text.
                ChkF2Chaku2ShaNo2.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku2ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku2ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Failures are reported without undoing the state change.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション２着３号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku2ShaNo3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku2ShaNo3.CheckedChanged
        Try
            ' Only Checked colors the box. Every other state restores the defaults.
            If ChkF2Chaku2ShaNo3.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(3)
                ' Applies boat 3's colors, matching boat 3's boxes elsewhere on the form.
                ChkF2Chaku2ShaNo3.ForeColor = boatInfo.frColor
                ChkF2Chaku2ShaNo3.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku2ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ChkF2Chaku2ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Errors are handled the same way as in every other handler.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション２着４号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku2ShaNo4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku2ShaNo4.CheckedChanged
        Try
            ' The state test is unchanged for this box.
            If ChkF2Chaku2ShaNo4.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(4)
                ' Applies boat 4's text color from GetTeiBanColor(4).
                ChkF2Chaku2ShaNo4.ForeColor = boatInfo.frColor
                ChkF2Chaku2ShaNo4.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku2ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Restores the shared off background.
                ChkF2Chaku2ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ２フォーメーション２着５号艇のチェックボックスがチェックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkF2Chaku2ShaNo5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkF2Chaku2ShaNo5.CheckedChanged
        Try
            ' Example: checking second-formation second-place boat 5 applies GetTeiBanColor(5).
            ' Clearing it restores the off colors.
            If ChkF2Chaku2ShaNo5.CheckState = CheckState.Checked Then
                '色を設定する
                Dim boatInfo As ColorInfoStruct = AppProgramAdmin.BoatRaceInfo.GetTeiBanColor(5)
                ChkF2Chaku2ShaNo5.ForeColor = boatInfo.frColor
                ' The background comes from the same boat-5 result as the text.
                ChkF2Chaku2ShaNo5.BackColor = boatInfo.bgColor
            Else
                '色を戻す
                ChkF2Chaku2ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
                ' Cleared, this box shows the same off background as every other box on the form.
                ChkF2Chaku2ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            End If
        Catch ex As Exception
            ' Errors are reported through ExceptionProcess and not rethrown.
            ExceptionProcess(ex)
        End Try
    End Sub

#End Region

End Class
