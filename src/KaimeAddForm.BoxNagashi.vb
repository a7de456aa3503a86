' Handles the box and nagashi selection panels of KaimeAddForm. Each boat-number checkbox
' recolours itself when toggled: it uses BoatRaceInfo.GetTeiBanColor for its number when checked
' and the form's off colours otherwise. Each expand button calls an expansion function and closes
' the dialog with OK only when that function returns 1. The two box expansions shown read the six
' ChkBoxShaNo checkboxes and rebuild the shared _Addkaime array with every ordered pair or triple
' of distinct checked boats, looking up an odds value for each. Entries start at index 1, and each
' box expansion begins by resetting the array, so its contents reflect only the latest run.
Imports BoatRaceCom

Partial Class KaimeAddForm
    Inherits System.Windows.Forms.Form

#Region "車番チェックのChange"
    ''' <summary>
    ''' Boat 6 checkbox of the F2 second-place group. When checked it takes the fore and back
    ''' colours GetTeiBanColor returns for 6. Any other state, including Indeterminate, falls to the
    ''' form's off colours, so unchecking always restores the neutral look.
    ''' </summary>
    Private Sub ChkF2Chaku2ShaNo6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkF2Chaku2ShaNo6.CheckedChanged
        Try
            If Me.ChkF2Chaku2ShaNo6.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(6)
                Me.ChkF2Chaku2ShaNo6.ForeColor = cinfo.frColor
                Me.ChkF2Chaku2ShaNo6.BackColor = cinfo.bgColor
            Else
                Me.ChkF2Chaku2ShaNo6.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkF2Chaku2ShaNo6.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ' A failure in the colour lookup or assignment goes to ExceptionProcess instead of
            ' escaping the event. CheckedChanged fires after the change, so the checkbox keeps its
            ' new Checked value even if the colours were not updated.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Box checkbox for boat 1. BoxTenkai2T and BoxTenkai3T read this same control's CheckState, so
    ''' its colour shows whether boat 1 will join the box expansion.
    ''' </summary>
    Private Sub ChkBoxShaNo1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo1.CheckedChanged

        Try
            ' Only CheckState.Checked counts as on, which is the same test the box expansions use
            ' when they build their flags.
            If Me.ChkBoxShaNo1.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(1)
                Me.ChkBoxShaNo1.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo1.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo1.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo1.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkBoxShaNo2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo2.CheckedChanged

        Try
            ' Same pattern for boat 2: checked shows the boat 2 colours, any other state shows the
            ' off colours.
            If Me.ChkBoxShaNo2.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(2)
                Me.ChkBoxShaNo2.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo2.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo2.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo2.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkBoxShaNo3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo3.CheckedChanged

        Try
            ' Same pattern for boat 3, with GetTeiBanColor(3) supplying the checked colours.
            If Me.ChkBoxShaNo3.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(3)
                Me.ChkBoxShaNo3.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo3.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo3.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo3.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkBoxShaNo4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo4.CheckedChanged

        Try
            ' Same pattern for boat 4, with GetTeiBanColor(4) supplying the checked colours.
            If Me.ChkBoxShaNo4.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(4)
                Me.ChkBoxShaNo4.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo4.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo4.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo4.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkBoxShaNo5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo5.CheckedChanged

        Try
            ' Same pattern for boat 5, with GetTeiBanColor(5) supplying the checked colours.
            If Me.ChkBoxShaNo5.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(5)
                Me.ChkBoxShaNo5.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo5.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo5.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo5.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkBoxShaNo6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBoxShaNo6.CheckedChanged

        Try
            ' Same pattern for boat 6, the last box checkbox that the box expansions read.
            If Me.ChkBoxShaNo6.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(6)
                Me.ChkBoxShaNo6.ForeColor = cinfo.frColor
                Me.ChkBoxShaNo6.BackColor = cinfo.bgColor
            Else
                Me.ChkBoxShaNo6.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkBoxShaNo6.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi1ShaNo1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo1.CheckedChanged

        Try
            ' First checkbox of the Nagashi1 group. The colouring rule is the same as for the box
            ' group, keyed by boat number 1.
            If Me.ChkNagashi1ShaNo1.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(1)
                Me.ChkNagashi1ShaNo1.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo1.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo1.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo1.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi1ShaNo2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo2.CheckedChanged

        Try
            If Me.ChkNagashi1ShaNo2.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(2)
                Me.ChkNagashi1ShaNo2.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo2.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo2.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo2.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi1ShaNo3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo3.CheckedChanged

        Try
            If Me.ChkNagashi1ShaNo3.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(3)
                Me.ChkNagashi1ShaNo3.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo3.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo3.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo3.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi1ShaNo4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo4.CheckedChanged

        Try
            If Me.ChkNagashi1ShaNo4.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(4)
                Me.ChkNagashi1ShaNo4.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo4.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo4.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo4.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub


    Private Sub ChkNagashi1ShaNo5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo5.CheckedChanged

        Try
            ' Nagashi1 boat 5. The number passed below must stay 5 so the colour matches the
            ' control.
            If Me.ChkNagashi1ShaNo5.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(5)
                Me.ChkNagashi1ShaNo5.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo5.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo5.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo5.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi1ShaNo6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi1ShaNo6.CheckedChanged

        Try
            If Me.ChkNagashi1ShaNo6.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(6)
                Me.ChkNagashi1ShaNo6.ForeColor = cinfo.frColor
                Me.ChkNagashi1ShaNo6.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi1ShaNo6.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi1ShaNo6.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub


    Private Sub ChkNagashi2ShaNo1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo1.CheckedChanged

        Try
            ' First checkbox of the Nagashi2 group. The colouring rule is the same as for the
            ' other groups, keyed by boat number 1.
            If Me.ChkNagashi2ShaNo1.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(1)
                Me.ChkNagashi2ShaNo1.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo1.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo1.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo1.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi2ShaNo2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo2.CheckedChanged

        Try
            If Me.ChkNagashi2ShaNo2.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(2)
                Me.ChkNagashi2ShaNo2.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo2.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo2.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo2.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi2ShaNo3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo3.CheckedChanged

        Try
            If Me.ChkNagashi2ShaNo3.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(3)
                Me.ChkNagashi2ShaNo3.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo3.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo3.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo3.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi2ShaNo4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo4.CheckedChanged

        Try
            If Me.ChkNagashi2ShaNo4.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(4)
                Me.ChkNagashi2ShaNo4.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo4.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo4.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo4.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub


    Private Sub ChkNagashi2ShaNo5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo5.CheckedChanged

        Try
            ' Nagashi2 boat 5. The number passed below must stay 5 so the colour matches the
            ' control.
            If Me.ChkNagashi2ShaNo5.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(5)
                Me.ChkNagashi2ShaNo5.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo5.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo5.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo5.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ChkNagashi2ShaNo6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkNagashi2ShaNo6.CheckedChanged

        Try
            If Me.ChkNagashi2ShaNo6.CheckState = CheckState.Checked Then

                Dim cinfo As BoatRaceInfo.ColorInfoStruct
                '車番ごとの色情報を取得
                cinfo = BoatRaceInfo.GetTeiBanColor(6)
                Me.ChkNagashi2ShaNo6.ForeColor = cinfo.frColor
                Me.ChkNagashi2ShaNo6.BackColor = cinfo.bgColor
            Else
                Me.ChkNagashi2ShaNo6.ForeColor = Me.FRCOLOR_SHABAN_CHKOFF
                Me.ChkNagashi2ShaNo6.BackColor = Me.BGCOLOR_SHABAN_CHKOFF

            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Runs the two-place box expansion. A return of 0 means either no valid pair or an exception
    ''' already reported, and in that case the dialog stays open so the user can adjust the
    ''' checkboxes.
    ''' </summary>
    Private Sub BtnBoxTenkai2RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBoxTenkai2RT.Click

        Try
            If Me.BoxTenkai2T = 1 Then

                ' DialogResult is set before Close, so a caller that opened the form modally sees
                ' OK and can then use the freshly filled _Addkaime.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' 1軸流し　展開()
    Private Sub BtnNagashi1Tenkai2RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNagashi1Tenkai2RT.Click

        Try
            ' Only a return value of exactly 1 from Nagashi1Tenkai2T closes the dialog with OK;
            ' any other value leaves it open.
            If Me.Nagashi1Tenkai2T = 1 Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnNagashi1Tenkai3RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNagashi1Tenkai3RT.Click

        Try
            ' Same rule for the Nagashi1 three-place expansion: the form closes only on a return
            ' of 1.
            If Me.Nagashi1Tenkai3T = 1 Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' 2軸流し　展開()
    Private Sub BtnNagashi2Tenkai2RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNagashi2Tenkai2RT.Click

        Try
            ' Same rule for the Nagashi2 two-place expansion: the form closes only on a return of
            ' 1.
            If Me.Nagashi2Tenkai2T = 1 Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnNagashi2Tenkai3RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNagashi2Tenkai3RT.Click

        Try
            ' Same rule for the Nagashi2 three-place expansion: the form closes only on a return
            ' of 1.
            If Me.Nagashi2Tenkai3T = 1 Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub
    Private Sub BtnBoxTenkai3RT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBoxTenkai3RT.Click

        Try
            ' Runs the three-place box expansion and closes with OK only when BoxTenkai3T reports
            ' at least one triple.
            If Me.BoxTenkai3T = 1 Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Builds every ordered pair of distinct checked box boats into _Addkaime. For example, boats
    ''' 1, 3 and 5 checked give 3×2 = 6 entries at indices 1 to 6: 1-3, 1-5, 3-1, 3-5, 5-1, 5-3. It
    ''' returns 1 when at least one pair was produced; otherwise it shows a warning and returns 0.
    ''' </summary>
    Private Function BoxTenkai2T() As Integer

        Dim resultF As Integer = 0
        Try

            Dim jj As Integer
            Dim ii As Integer
            Dim cou As Integer
            Dim firstF As Integer
            ' Index 0 is never set. Elements 1 to 6 hold "1" for a checked box and "0" otherwise,
            ' so the loops below can index directly by boat number.
            Dim nagashi(6) As String

            If Me.ChkBoxShaNo1.CheckState = CheckState.Checked Then
                nagashi(1) = "1"
            Else
                nagashi(1) = "0"
            End If
            If Me.ChkBoxShaNo2.CheckState = CheckState.Checked Then
                nagashi(2) = "1"
            Else
                nagashi(2) = "0"
            End If
            If Me.ChkBoxShaNo3.CheckState = CheckState.Checked Then
                nagashi(3) = "1"
            Else
                nagashi(3) = "0"
            End If
            If Me.ChkBoxShaNo4.CheckState = CheckState.Checked Then
                nagashi(4) = "1"
            Else
                nagashi(4) = "0"
            End If
            If Me.ChkBoxShaNo5.CheckState = CheckState.Checked Then
                nagashi(5) = "1"
            Else
                nagashi(5) = "0"
            End If
            If Me.ChkBoxShaNo6.CheckState = CheckState.Checked Then
                nagashi(6) = "1"
            Else
                nagashi(6) = "0"
            End If


            ' Clears results from any earlier expansion first, so a run that finds no pair leaves
            ' a single empty element instead of stale entries.
            ReDim _Addkaime(0)

            With Me
                firstF = 0
                cou = 0

                ' The outer loop picks the first-place boat and the inner loop the second.
                ' Skipping ii = jj removes same-boat pairs, and running both orders makes 1-3 and
                ' 3-1 separate entries.
                For ii = 1 To BoatRaceInfo.GetMaxKyosoSu
                    If nagashi(ii) = "1" Then
                        For jj = 1 To BoatRaceInfo.GetMaxKyosoSu
                            If ii <> jj Then
                                If nagashi(jj) = "1" Then

                                    ' cou and firstF rise together, so cou ends equal to the last
                                    ' filled index; only cou decides the error path below.
                                    cou = cou + 1

                                    firstF = firstF + 1
                                    ' The first hit replaces the reset array with two elements, so
                                    ' real entries start at index 1. Each later hit grows the
                                    ' array by one and keeps the earlier entries.
                                    If firstF = 1 Then
                                        '１買い目目追加配列を作成する
                                        ReDim _Addkaime(1)
                                    Else
                                        ReDim Preserve _Addkaime(firstF)
                                    End If
                                    ' Pair entries carry kachishiki 3. This value also selects the
                                    ' label from GetKachishikiMoji and the _OddsMoji element
                                    ' passed to GetOddsValue.
                                    _Addkaime(firstF).kachishiki = 3
                                    _Addkaime(firstF).kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(_Addkaime(firstF).kachishiki)

                                    ' The two boat numbers are joined by a hyphen; for example, ii
                                    ' = 3 and jj = 1 give "3-1". GetOddsValue receives this same
                                    ' string.
                                    _Addkaime(firstF).kaime = CInt(ii) & "-" & CInt(jj)
                                    _Addkaime(firstF).choseimaeKonyuOdds = GetOddsValue(_Addkaime(firstF).kachishiki, _Addkaime(firstF).kaime, _OddsMoji(_Addkaime(firstF).kachishiki))

                                End If
                            End If
                        Next


                    End If
                Next
                ' Fewer than two checked boxes yield no pair. With only boat 4 checked, every
                ' inner candidate is either boat 4 itself or unchecked, so cou stays 0.
                If cou = 0 Then
                    resultF = 0
                    MessageBox.Show(Me, "正しい組合せを選択してください。", APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Exit Function returns the function's implicit return value, not resultF.
                    ' That value was never assigned, so it is 0 for Integer and the caller still
                    ' sees failure.
                    Exit Function

                End If
            End With


            resultF = 1

        Catch ex As Exception
            ' An exception before the final assignment leaves resultF at 0, so the button handler
            ' keeps the dialog open. Entries added before the fault remain in _Addkaime.
            ExceptionProcess(ex)
        End Try

        Return resultF

    End Function


    ''' <summary>
    ''' Builds every ordered triple of three distinct checked box boats into _Addkaime. For example,
    ''' boats 1, 3 and 5 give 3×2×1 = 6 entries (1-3-5, 1-5-3, 3-1-5, 3-5-1, 5-1-3, 5-3-1), and four
    ''' checked boats give 4×3×2 = 24. Fewer than three checked boats produce nothing, and it
    ''' returns 0 after the same warning the pair version shows.
    ''' </summary>
    Private Function BoxTenkai3T() As Integer

        Dim resultF As Integer = 0
        Try

            Dim jj As Integer
            Dim j As Integer
            Dim ii As Integer
            Dim firstF As Integer
            Dim cou As Integer
            ' Same flag layout as the pair expansion: index 0 is unused, and elements 1 to 6 hold
            ' "1" for checked and "0" otherwise.
            Dim nagashi(6) As String

            If Me.ChkBoxShaNo1.CheckState = CheckState.Checked Then
                nagashi(1) = "1"
            Else
                nagashi(1) = "0"
            End If
            If Me.ChkBoxShaNo2.CheckState = CheckState.Checked Then
                nagashi(2) = "1"
            Else
                nagashi(2) = "0"
            End If
            If Me.ChkBoxShaNo3.CheckState = CheckState.Checked Then
                nagashi(3) = "1"
            Else
                nagashi(3) = "0"
            End If
            If Me.ChkBoxShaNo4.CheckState = CheckState.Checked Then
                nagashi(4) = "1"
            Else
                nagashi(4) = "0"
            End If
            If Me.ChkBoxShaNo5.CheckState = CheckState.Checked Then
                nagashi(5) = "1"
            Else
                nagashi(5) = "0"
            End If
            If Me.ChkBoxShaNo6.CheckState = CheckState.Checked Then
                nagashi(6) = "1"
            Else
                nagashi(6) = "0"
            End If


            ' Resets the shared result array so a failed run does not leave the pairs or triples
            ' of an earlier expansion behind.
            ReDim _Addkaime(0)

            With Me
                firstF = 0
                cou = 0

                For ii = 1 To BoatRaceInfo.GetMaxKyosoSu
                    If nagashi(ii) = "1" Then
                        For jj = 1 To BoatRaceInfo.GetMaxKyosoSu
                            If ii <> jj Then
                                If nagashi(jj) = "1" Then
                                    ' The third loop picks the third-place boat. The condition
                                    ' below requires j to differ from both ii and jj, so no boat
                                    ' appears twice in one triple.
                                    For j = 1 To BoatRaceInfo.GetMaxKyosoSu
                                        If ii <> j And jj <> j Then
                                            If nagashi(j) = "1" Then

                                                cou = cou + 1

                                                firstF = firstF + 1
                                                ' Growth works as in the pair version: the first
                                                ' triple creates indices 0 and 1, and each later one
                                                ' adds an index while keeping earlier entries.
                                                If firstF = 1 Then
                                                    '１買い目目追加配列を作成する
                                                    ReDim _Addkaime(1)
                                                Else
                                                    ReDim Preserve _Addkaime(firstF)
                                                End If
                                                ' kachishiki 6 marks triple entries and drives the
                                                ' label lookup and the odds lookup the same way 3
                                                ' does for pairs.
                                                _Addkaime(firstF).kachishiki = 6
                                                _Addkaime(firstF).kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(_Addkaime(firstF).kachishiki)

                                                ' The three boat numbers are joined with hyphens in
                                                ' pick order; for example, ii = 5, jj = 1 and j = 3
                                                ' give "5-1-3".
                                                _Addkaime(firstF).kaime = CInt(ii) & "-" & CInt(jj) & "-" & CInt(j)
                                                _Addkaime(firstF).choseimaeKonyuOdds = GetOddsValue(_Addkaime(firstF).kachishiki, _Addkaime(firstF).kaime, _OddsMoji(_Addkaime(firstF).kachishiki))

                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next


                    End If
                Next
                ' With only two boats checked, every third-loop candidate equals ii or jj or is
                ' unchecked. cou therefore stays 0 and the warning is shown.
                If cou = 0 Then
                    resultF = 0
                    MessageBox.Show(Me, "正しい組合せを選択してください。", APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' As in the pair version, Exit Function returns the unassigned implicit value
                    ' 0, and _Addkaime stays at its single reset element.
                    Exit Function
                End If
            End With


            resultF = 1

        Catch ex As Exception
            ' An exception reported here leaves resultF at 0 unless it came after the final
            ' assignment. Any triples already added stay in _Addkaime while the dialog remains
            ' open.
            ExceptionProcess(ex)
        End Try

        Return resultF

    End Function

End Class
