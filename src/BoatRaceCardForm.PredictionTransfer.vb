' Turns a click on the computer-prediction grid into new bets. When the clicked row is 2, the
' prediction strings in _CpInfo for the clicked column group are parsed into two-place (kachishiki
' 3) or three-place (kachishiki 6) combinations. Each combination is priced with odds from
' DBAccess and with adjusted odds scaled by _OddsAdjustmentPercentage. The new entries are
' gathered in a local array and appended to the form's shared _Kaime array, which is then
' recorded, reloaded from DBAccess.GetKaime for _Kaisaibi, _KaijyoNo and _RaceNo, sorted by
' _KaimeSort and redrawn. If any entries remain, ShikinHaibunForm is shown, and on OK the stake
' split runs and the same record, reload, sort and redraw pass repeats.
Imports BoatRaceCom

Partial Class BoatRaceCardForm
    Inherits Form

    ''' <summary>
    ''' コンピュータ予想クリックイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub C1FlexGridCP_Click(sender As Object, e As EventArgs) Handles C1FlexGridCP.Click

        ' Everything below, including the database lookups and the dialog, runs inside this Try,
        ' so a failure at any step goes to ErrorModule.ExceptionProcess instead of leaving the
        ' click handler. Steps that already finished, such as an earlier KaimeRecord call, are not
        ' undone, while a failure during parsing leaves _Kaime untouched because the new entries
        ' are still local.
        Try
            Dim MouseRow As Integer
            Dim MouseCol As Integer

            ' MouseRow and MouseCol give the cell under the pointer at the time of the click. A
            ' click on any row other than 2 matches no case below and does nothing.
            MouseRow = C1FlexGridCP.MouseRow
            MouseCol = C1FlexGridCP.MouseCol

            Select Case MouseRow
                Case 2
                    ' コンピュータ予想の買い目エリアの場合

                    Dim NewKaimeci() As KaimeCom.KaimeStruct
                    Dim NewKaimeUbnd As Integer

                    ' The array starts with only element 0, which is never filled. Each accepted
                    ' combination grows it by one, so NewKaimeUbnd is both the last index and the
                    ' count of new entries, and 0 means none were found.
                    ReDim NewKaimeci(0)
                    NewKaimeUbnd = UBound(NewKaimeci)

                    ' Columns 0 and 1 both select the two-place predictions, and columns 2 to 4
                    ' select the three-place ones. A click on any other column adds nothing, which
                    ' leads to the no-prediction message below.
                    Select Case MouseCol
                        Case 0 To 1  ' 2連の買い目
                            ' Each two-place string is read by position: character 1 is the first
                            ' boat, character 3 the second, and character 2 marks whether both
                            ' orders are bought. An empty string skips only that slot, and the
                            ' later slots are still examined, so gaps between filled slots are
                            ' allowed.
                            If _CpInfo.cp2Rkaime1 <> "" Then
                                ' 1-2の買い目
                                NewKaimeUbnd += 1
                                ' ReDim Preserve keeps the entries already built and adds one slot
                                ' at the new upper bound.
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    ' Value 3 is the bet type for every two-place entry in this
                                    ' handler. GetKachishikiMoji supplies its display text, and
                                    ' the same value indexes _OddsMoji and
                                    ' _OddsAdjustmentPercentage.
                                    .kachishiki = 3
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    ' For a string such as "1=2" this yields "1-2". A string whose
                                    ' second character is not "=" yields only this one entry.
                                    .kaime = Mid(_CpInfo.cp2Rkaime1, 1, 1) & "-" & Mid(_CpInfo.cp2Rkaime1, 3, 1)
                                    ' konyuKin is left at zero; this handler assigns no amount to
                                    ' a new entry itself.
                                    .konyuKin = 0
                                    ' The unadjusted odds come from DBAccess.GetOddsValue for this
                                    ' bet type and combination, using the odds text held for the
                                    ' type in _OddsMoji.
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    ' The adjusted odds scale the looked-up value by a percentage
                                    ' per bet type. For example, odds of 12.5 with a setting of 80
                                    ' give 12.5 * 80 / 100 = 10.
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    ' odds keeps the unadjusted value. After the stake-split
                                    ' dialog is confirmed, it is copied back into
                                    ' choseimaeKonyuOdds for every entry.
                                    .odds = .choseimaeKonyuOdds
                                End With

                                ' With "=" in position 2, the reversed order is added as a second
                                ' entry, so "1=2" produces both "1-2" and "2-1", each with its own
                                ' odds lookup.
                                If Mid(_CpInfo.cp2Rkaime1, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 2-1の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 3
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        ' Characters 3 and 1 are swapped relative to the first
                                        ' entry; every other field is built the same way.
                                        .kaime = Mid(_CpInfo.cp2Rkaime1, 3, 1) & "-" & Mid(_CpInfo.cp2Rkaime1, 1, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            ' The remaining two-place slots repeat the same parse. Four slots give
                            ' at most eight entries when every one carries "=".
                            If _CpInfo.cp2Rkaime2 <> "" Then
                                ' 1-3の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 3
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp2Rkaime2, 1, 1) & "-" & Mid(_CpInfo.cp2Rkaime2, 3, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp2Rkaime2, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 3-1の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 3
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp2Rkaime2, 3, 1) & "-" & Mid(_CpInfo.cp2Rkaime2, 1, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp2Rkaime3 <> "" Then
                                ' 1-4の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 3
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp2Rkaime3, 1, 1) & "-" & Mid(_CpInfo.cp2Rkaime3, 3, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp2Rkaime3, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 4-1の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 3
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp2Rkaime3, 3, 1) & "-" & Mid(_CpInfo.cp2Rkaime3, 1, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp2Rkaime4 <> "" Then
                                ' 1-5の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 3
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp2Rkaime4, 1, 1) & "-" & Mid(_CpInfo.cp2Rkaime4, 3, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp2Rkaime4, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 5-1の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 3
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp2Rkaime4, 3, 1) & "-" & Mid(_CpInfo.cp2Rkaime4, 1, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If
                        ' Three-place predictions use cp3Rkaime1 through cp3Rkaime6. Six slots
                        ' give at most twelve entries when every one carries "=".
                        Case 2 To 4  ' 3連の買い目
                            If _CpInfo.cp3Rkaime1 <> "" Then
                                ' 1-2-3の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    ' Bet type 6 is used for every three-place entry. It selects
                                    ' the display text, the odds text and the adjustment
                                    ' percentage the same way type 3 does for two-place entries.
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    ' Characters 1, 3 and 5 are the first, second and third boats,
                                    ' so "1=2-3" becomes "1-2-3". Character 4 is not read.
                                    .kaime = Mid(_CpInfo.cp3Rkaime1, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime1, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime1, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                ' Only the separator at position 2 is checked, so only the first
                                ' two boats are ever swapped. "1=2-3" also adds "2-1-3", and the
                                ' third boat stays in place.
                                If Mid(_CpInfo.cp3Rkaime1, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 2-1-3の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime1, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime1, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime1, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp3Rkaime2 <> "" Then
                                ' 1-3-2の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp3Rkaime2, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime2, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime2, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp3Rkaime2, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 3-1-2の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime2, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime2, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime2, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp3Rkaime3 <> "" Then
                                ' 1-4-3の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp3Rkaime3, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime3, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime3, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp3Rkaime3, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 4-1-3の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime3, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime3, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime3, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp3Rkaime4 <> "" Then
                                ' 1-5-3の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp3Rkaime4, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime4, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime4, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp3Rkaime4, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 5-1-3の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime4, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime4, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime4, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp3Rkaime5 <> "" Then
                                ' 1-6-3の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp3Rkaime5, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime5, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime5, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp3Rkaime5, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 6-1-3の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime5, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime5, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime5, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If

                            If _CpInfo.cp3Rkaime6 <> "" Then
                                ' 1-2-4の買い目
                                NewKaimeUbnd += 1
                                ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                With NewKaimeci(NewKaimeUbnd)
                                    .kachishiki = 6
                                    .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                    .kaime = Mid(_CpInfo.cp3Rkaime6, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime6, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime6, 5, 1)
                                    .konyuKin = 0
                                    .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                    .odds = .choseimaeKonyuOdds
                                End With

                                If Mid(_CpInfo.cp3Rkaime6, 2, 1) = "=" Then
                                    ' 二頭を買うの場合

                                    ' 2-1-4の買い目
                                    NewKaimeUbnd += 1
                                    ReDim Preserve NewKaimeci(NewKaimeUbnd)

                                    With NewKaimeci(NewKaimeUbnd)
                                        .kachishiki = 6
                                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                        .kaime = Mid(_CpInfo.cp3Rkaime6, 3, 1) & "-" & Mid(_CpInfo.cp3Rkaime6, 1, 1) & "-" & Mid(_CpInfo.cp3Rkaime6, 5, 1)
                                        .konyuKin = 0
                                        .choseimaeKonyuOdds = DBAccess.GetOddsValue(.kachishiki, .kaime, _OddsMoji(.kachishiki))
                                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                                        .odds = .choseimaeKonyuOdds
                                    End With
                                End If
                            End If
                    End Select
                    ' A zero upper bound means no slot in the clicked column group produced an
                    ' entry. Either all its strings were empty or the column was outside 0 to 4.
                    If UBound(NewKaimeci) <> 0 Then
                        ' コンピュータ予想がある場合

                        Dim KaimeUbnd As Integer
                        Dim NewKaimeCount As Integer
                        ' New entries go after the existing ones. For example, with three existing
                        ' entries and two new ones, _Kaime grows to an upper bound of 5, with the
                        ' new entries at indexes 4 and 5.
                        KaimeUbnd = UBound(_Kaime)
                        NewKaimeCount = UBound(NewKaimeci)
                        ' The loop starts at 1 because element 0 of NewKaimeci holds nothing.
                        ' Entries are appended without comparing them to existing ones, so
                        ' clicking the same cell twice adds the same combinations again.
                        For i As Integer = 1 To NewKaimeCount
                            KaimeUbnd += 1
                            ReDim Preserve _Kaime(KaimeUbnd)

                            '生成した手組を既存の手組に追加
                            _Kaime(KaimeUbnd) = NewKaimeci(i)
                        Next

                        ' 買い目を記録する
                        KaimeRecord()

                        ' 買い目の取得
                        _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)

                        ' 買い目の並び換え
                        _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

                        ' KaimeRecord is called while _Kaime still holds the appended entries.
                        ' Right after that, GetKaime replaces the whole array for _Kaisaibi,
                        ' _KaijyoNo and _RaceNo, so the display drawn here comes from the reloaded
                        ' and sorted result, not from the locally built entries.
                        KaimeSet()
                        KaimeTotalSet()

                        ' The stake-split dialog is offered only when the reloaded array has at
                        ' least one entry.
                        If UBound(_Kaime) <> 0 Then
                            ' 買い目がある場合

                            Using ShikinHaibunForm As New ShikinHaibunForm
                                Dim dr As DialogResult
                                ' ShowDialog blocks until the dialog closes, and Using disposes
                                ' the form afterward. Any result other than OK leaves the recorded
                                ' entries as they are, with no stake split.
                                dr = ShikinHaibunForm.ShowDialog(Me)

                                If dr = Windows.Forms.DialogResult.OK Then
                                    ' 購入金割合決定ボタンが押された場合

                                    For i As Integer = 1 To UBound(_Kaime)
                                        ' Before the split is computed, the unadjusted purchase
                                        ' odds of every entry is reset from odds, including
                                        ' entries that existed before this click. oddsHendo is set
                                        ' to a full-width dash for each of them.
                                        _Kaime(i).choseimaeKonyuOdds = _Kaime(i).odds
                                        _Kaime(i).oddsHendo = "－"
                                    Next

                                    ' 購入金割合を計算する
                                    KaimeShikinHaibun()

                                    ' 買い目を記録する
                                    KaimeRecord()

                                    ' 買い目の取得
                                    _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)

                                    ' 買い目の並び換え
                                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

                                    ' This second record, reload, sort and redraw pass mirrors the
                                    ' first, so the grid reflects the entries as they stand after
                                    ' KaimeShikinHaibun has run and they have been recorded again.
                                    KaimeSet()
                                    KaimeTotalSet()
                                End If
                            End Using
                        End If
                    Else
                        ' コンピュータ予想がない場合

                        MessageBox.Show(Me, "コンピュータ予想がありません。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
            End Select
        Catch ex As Exception
            ' 例外処理
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub
End Class
