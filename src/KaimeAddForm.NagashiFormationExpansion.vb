Imports BoatRaceCom.KaimeCom

Partial Friend Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    '==========================================================
    '流し２展開の組合せ作成
    '==========================================================
    Private Function Nagashi1Tenkai2T() As Integer
        ' Two-boat wheel: each ticked boat is first, every other boat is second. With 6 boats,
        ' each ticked boat gives 5 combinations, so ticking 1 and 2 gives 10. Returns 1 when at
        ' least one combination was built, otherwise 0.
        Dim SelectBoatNo(6) As String
        ' BoatNo is both the first-place boat and the index into SelectBoatNo, so boat n always
        ' reads slot n and slot 0 is never read.
        Dim BoatNo As Integer
        ' BoatNo2 is the second-place boat. The two counters both start at zero before the loops.
        Dim BoatNo2, SakuseiCnt, SakuseiZenCnt As Integer

        ' The Try also covers the checkbox reads and every odds lookup, so any failure in them
        ' goes to the Catch below.
        Try
            '艇番の取得
            If ChkNagashi1ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' Only the Checked state marks a boat. A box left Indeterminate is treated as
                ' unticked, the same as Unchecked.
                SelectBoatNo(1) = "1"
            Else
                ' Each of slots 1 to 6 gets either "1" or "0", so the later string test sees a
                ' definite value for every boat.
                SelectBoatNo(1) = "0"
            End If
            ' The six blocks are identical except for the box and slot. Box n always writes slot
            ' n, which keeps the boat number and the index aligned.
            If ChkNagashi1ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkNagashi1ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkNagashi1ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkNagashi1ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkNagashi1ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' Box 6 fills the last slot the array has. There is no seventh checkbox or slot.
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If

            '購入配列数の計算
            ReDim _Addkaime(0)

            ' Both counters are incremented together, so each equals the number of entries in
            ' _Addkaime.
            SakuseiCnt = 0
            ' SakuseiZenCnt alone decides the return value and whether the warning appears.
            SakuseiZenCnt = 0

            ' SelectBoatNo only goes up to index 6, so a GetMaxKyosoSu above 6 throws here and
            ' ends in the Catch.
            For BoatNo = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' An unticked first-place boat is skipped whole, so no inner loop runs and no odds
                ' are fetched for it.
                If SelectBoatNo(BoatNo) = "1" Then
                    ' The inner loop covers every boat, including the first-place boat itself,
                    ' which the next test removes. With boat 3 ticked it yields 3-1, 3-2, 3-4,
                    ' 3-5, 3-6.
                    For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        ' A boat cannot take both places.
                        If BoatNo <> BoatNo2 Then

                            ' The counter is raised before the array grows, so SakuseiCnt is
                            ' already the index of the new last entry when it is filled.
                            SakuseiZenCnt = SakuseiZenCnt + 1
                            ' Entries start at index 1, so after n combinations the array's upper
                            ' bound is n.
                            SakuseiCnt = SakuseiCnt + 1
                            ' The first match takes the plain ReDim branch, and every later match
                            ' takes the Preserve branch.
                            If SakuseiCnt = 1 Then
                                ' Plain ReDim is enough on the first hit because the only earlier
                                ' slot is the unused element 0.
                                ReDim _Addkaime(1)
                            Else
                                ' Preserve keeps the entries already built; the array grows by
                                ' exactly one per combination.
                                ReDim Preserve _Addkaime(SakuseiCnt)
                            End If

                            ' The code is written first because the next three lines read it back
                            ' from the entry.
                            _Addkaime(SakuseiCnt).kachishiki = 3
                            ' The display text for the bet code comes from GetKachishikiMoji,
                            ' called once per entry even though the code is the same every time.
                            _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                            ' Order matters: the first number is first place, e.g. "1-2" differs
                            ' from "2-1". Entries come out sorted by first boat, then second,
                            ' because both loops count upward.
                            _Addkaime(SakuseiCnt).kaime = BoatNo & "-" & BoatNo2
                            ' One odds lookup per combination, keyed by bet code, combination text
                            ' and the _OddsMoji entry for that code.
                            _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))

                        End If

                    Next

                End If

            Next
            ' The warning is shown only on an empty result; the caller should stop on 0.
            If SakuseiZenCnt = 0 Then
                ' The return value is set before the message box, so it is already 0 if the box
                ' itself throws and the Catch runs.
                Nagashi1Tenkai2T = 0
                ' The box is owned by this form and is modal, so the function does not return
                ' until the user closes it.
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' A result of 1 means _Addkaime holds SakuseiCnt filled entries at indexes 1
                ' upward, with element 0 left unused.
                Nagashi1Tenkai2T = 1
            End If

        Catch oExcept As Exception
            ' The function then returns the Integer default 0, the same as an empty result but
            ' with no warning, and _Addkaime may hold a partial list.
            ExceptionProcess(oExcept)

        End Try
    End Function

    '==========================================================
    '流し１３展開の組合せ作成
    '==========================================================
    Private Function Nagashi1Tenkai3T() As Integer
        ' Three-boat wheel with the ticked boats first: 5 second-place choices × 4 third-place
        ' choices = 20 per ticked boat, so all six ticked gives 120 entries and 120 odds lookups.
        Dim SelectBoatNo(6) As String
        ' BoatNo is the first-place boat and also the index into SelectBoatNo.
        Dim BoatNo As Integer
        ' BoatNo2 is second place and BoatNo3 is third place. Both range over every boat, not only
        ' the ticked ones.
        Dim BoatNo2, BoatNo3 As Integer
        ' As in the two-boat builders, both counters rise together, and only SakuseiZenCnt is
        ' tested at the end.
        Dim SakuseiCnt, SakuseiZenCnt As Integer

        ' Everything, including the up to 120 odds lookups, runs inside this Try.
        Try

            '艇番の取得
            If ChkNagashi1ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' This reads the same ChkNagashi1ShaNo row as the two-boat first-place wheel, so
                ' the same ticks drive both builders.
                SelectBoatNo(1) = "1"
            Else
                SelectBoatNo(1) = "0"
            End If
            If ChkNagashi1ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkNagashi1ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkNagashi1ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkNagashi1ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkNagashi1ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If

            '購入配列数の計算
            ReDim _Addkaime(0)

            ' The counters and the array are reset on every call, so a second run replaces the
            ' earlier list instead of adding to it.
            SakuseiCnt = 0
            SakuseiZenCnt = 0

            ' GetMaxKyosoSu bounds all three loops. A value below 6 leaves the higher boats out
            ' even when they are ticked.
            For BoatNo = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' Only ticked boats take first place. Second and third place are drawn from all
                ' the remaining boats.
                If SelectBoatNo(BoatNo) = "1" Then
                    ' The inner loop bound is read again each time this loop starts, once per
                    ' ticked first-place boat.
                    For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        ' Testing here keeps the third loop from running at all for a pair with
                        ' the same boat in both places.
                        If BoatNo <> BoatNo2 Then
                            '一着と二着が異なる時

                            For BoatNo3 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                                ' The third boat must differ from both the first and the second.
                                If BoatNo <> BoatNo3 And BoatNo2 <> BoatNo3 Then    '自艇と二着行者艇と異なる時

                                    ' This point is reached once for each ordered triple of three
                                    ' different boats whose first boat is ticked.
                                    SakuseiZenCnt = SakuseiZenCnt + 1
                                    SakuseiCnt = SakuseiCnt + 1
                                    ' The array grows one slot at a time, with Preserve keeping
                                    ' the entries already built.
                                    If SakuseiCnt = 1 Then
                                        ReDim _Addkaime(1)
                                    Else
                                        ReDim Preserve _Addkaime(SakuseiCnt)
                                    End If
                                    ' 6 is the code used for every three-part combination in this
                                    ' form, 3 for every two-part one.
                                    _Addkaime(SakuseiCnt).kachishiki = 6
                                    ' The text for code 6 is looked up per entry, the same way as
                                    ' for code 3 in the two-boat builders.
                                    _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                                    ' First 1, second 2, third 3 gives "1-2-3". The order of the
                                    ' digits is the finishing order.
                                    _Addkaime(SakuseiCnt).kaime = BoatNo & "-" & BoatNo2 & "-" & BoatNo3
                                    ' The bet code, the combination text and the matching
                                    ' _OddsMoji entry are passed together for each lookup.
                                    _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))

                                End If
                            Next
                        End If

                    Next
                End If

            Next
            ' Nothing is built when no box in the row is ticked, and the user then sees the
            ' warning.
            If SakuseiZenCnt = 0 Then
                ' 0 tells the caller there is no list to use.
                Nagashi1Tenkai3T = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' 1 means at least one three-part entry was built.
                Nagashi1Tenkai3T = 1
            End If

        Catch oExcept As Exception
            ' After ExceptionProcess the function returns the Integer default 0, and _Addkaime
            ' keeps whatever was built before the failure.
            ExceptionProcess(oExcept)

        End Try
    End Function


    '==============================================
    '流し2展開の組合せ作成
    '==============================================
    Private Function Nagashi2Tenkai2T() As Integer
        ' Two-boat wheel with the ticked boats second: every other boat is first. Ticking boat 2
        ' gives 1-2, 3-2, 4-2, 5-2, 6-2. Returns 1 on success, 0 when nothing was built.
        Dim SelectBoatNo(6) As String
        ' BoatNo is the first-place boat here and is not limited by any checkbox.
        Dim BoatNo As Integer
        ' BoatNo2 is the second-place boat and the index into SelectBoatNo, which in this builder
        ' holds the second-place row.
        Dim BoatNo2, SakuseiCnt, SakuseiZenCnt As Integer

        ' The checkbox reads and the odds lookups share this one Try.
        Try
            '2着の艇番号取得
            If ChkNagashi2ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' These boxes come from the ChkNagashi2ShaNo row, not the first-place row used by
                ' the Nagashi1 builders.
                SelectBoatNo(1) = "1"
            Else
                SelectBoatNo(1) = "0"
            End If
            If ChkNagashi2ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkNagashi2ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkNagashi2ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkNagashi2ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkNagashi2ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If


            '購入配列数の計算
            ReDim _Addkaime(0)

            ' The counters are reset for this call only. The list always starts empty.
            SakuseiCnt = 0
            SakuseiZenCnt = 0

            ' The outer loop runs over all boats, not only ticked ones, so the list is ordered by
            ' first boat, e.g. 1-2 and 1-3 before 2-1.
            For BoatNo = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' VB's And does not short-circuit, so SelectBoatNo(BoatNo2) is read even when both
                ' boats match. The index stays within 1 to 6, so that read is harmless.
                For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                    ' Only the second place is limited to the ticked boats.
                    If BoatNo <> BoatNo2 And SelectBoatNo(BoatNo2) = "1" Then
                        '一着と二着が異なる時

                        SakuseiZenCnt = SakuseiZenCnt + 1
                        ' Ticking boats 2 and 3 builds 1-2, 1-3, 2-3, 3-2, 4-2, 4-3, 5-2, 5-3,
                        ' 6-2, 6-3: ten entries in total.
                        SakuseiCnt = SakuseiCnt + 1
                        If SakuseiCnt = 1 Then
                            ' As in the other builders, the first hit resizes without Preserve
                            ' because element 0 carries nothing.
                            ReDim _Addkaime(1)
                        Else
                            ReDim Preserve _Addkaime(SakuseiCnt)
                        End If

                        ' Code 3 marks these as two-part combinations even though the wheel is on
                        ' second place.
                        _Addkaime(SakuseiCnt).kachishiki = 3
                        _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                        ' The first-place boat is written first, so ticking boat 2 gives "1-2",
                        ' not "2-1".
                        _Addkaime(SakuseiCnt).kaime = BoatNo & "-" & BoatNo2
                        ' One database lookup is made per entry, so ten ticks-driven entries mean
                        ' ten lookups.
                        _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))


                    End If
                Next

            Next
            ' With nothing ticked, the loops still run every pair and build nothing, which ends
            ' here with the warning.
            If SakuseiZenCnt = 0 Then
                ' 0 is returned whenever no combination was built.
                Nagashi2Tenkai2T = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' 1 means _Addkaime holds the entries from index 1.
                Nagashi2Tenkai2T = 1
            End If

        Catch oExcept As Exception
            ' On failure the return value stays 0 and no warning is shown.
            ExceptionProcess(oExcept)

        End Try
    End Function

    '==============================================
    '流し3展開の組合せ作成
    '==============================================
    Private Function Nagashi2Tenkai3T() As Integer
        ' Three-boat wheel with the ticked boats second: first is any other boat and third is any
        ' boat left, 5 × 4 = 20 per ticked boat.
        Dim SelectBoatNo(6) As String
        ' BoatNo is first place and is drawn from every boat.
        Dim BoatNo As Integer
        ' BoatNo2 is second place and must be ticked in the ChkNagashi2ShaNo row. BoatNo3 is third
        ' place and is free.
        Dim BoatNo2, BoatNo3 As Integer
        ' Both counters track the number of entries built.
        Dim SakuseiCnt, SakuseiZenCnt As Integer


        ' This Try also wraps the odds lookups, so a database failure lands in the Catch.
        Try
            '艇番の取得
            '2着の艇番号取得
            If ChkNagashi2ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The mapping is the same as in the two-boat second-place wheel: only Checked
                ' gives "1".
                SelectBoatNo(1) = "1"
            Else
                SelectBoatNo(1) = "0"
            End If
            If ChkNagashi2ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkNagashi2ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkNagashi2ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkNagashi2ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkNagashi2ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If

            '購入配列数の計算
            ReDim _Addkaime(0)

            ' The counters are reset together with the array.
            SakuseiCnt = 0
            SakuseiZenCnt = 0

            ' Entries are ordered by first boat, then second, then third, because all three loops
            ' count upward.
            For BoatNo = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' The second-place test on the next line reads SelectBoatNo, so only ticked boats
                ' can finish second.
                For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                    ' With boat 2 ticked and first boat 1, this passes and the third loop then
                    ' adds 1-2-3, 1-2-4, 1-2-5 and 1-2-6.
                    If BoatNo <> BoatNo2 And SelectBoatNo(BoatNo2) = "1" Then
                        '一着と二着が異なる時

                        For BoatNo3 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                            ' Third place is not limited by any checkbox.
                            If BoatNo <> BoatNo3 And BoatNo2 <> BoatNo3 Then    '自艇と二着行者艇と異なる時

                                ' Each ticked second-place boat yields 5 × 4 = 20 entries, so
                                ' ticking two boats yields 40.
                                SakuseiZenCnt = SakuseiZenCnt + 1
                                SakuseiCnt = SakuseiCnt + 1
                                ' The first hit resizes without Preserve, and later hits keep
                                ' earlier entries.
                                If SakuseiCnt = 1 Then
                                    ReDim _Addkaime(1)
                                Else
                                    ReDim Preserve _Addkaime(SakuseiCnt)
                                End If
                                ' Code 6 is used here as in every three-part builder.
                                _Addkaime(SakuseiCnt).kachishiki = 6
                                _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                                ' The text lists first, second and third in that order, so the
                                ' ticked boat always appears in the middle.
                                _Addkaime(SakuseiCnt).kaime = BoatNo & "-" & BoatNo2 & "-" & BoatNo3
                                ' The lookup uses the same three arguments as every other builder.
                                _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))

                            End If
                        Next

                    End If

                Next
            Next
            ' SakuseiZenCnt is zero only when no second-place box is ticked, or when GetMaxKyosoSu
            ' leaves no room for three different boats.
            If SakuseiZenCnt = 0 Then
                ' 0 stops the caller.
                Nagashi2Tenkai3T = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' 1 marks success.
                Nagashi2Tenkai3T = 1
            End If

        Catch oExcept As Exception
            ' The return value stays 0 after the exception has been handled.
            ExceptionProcess(oExcept)

        End Try
    End Function

    '==============================================
    'フォーメーション１展開の組合せ作成
    '==============================================
    Private Function Formation1Tenkai2T() As Integer
        ' Two-boat formation: first place from the Chaku1 boxes, second from the Chaku2 boxes.
        ' Example: first {1,2} and second {1,2,3} give 1-2, 1-3, 2-1, 2-3. Ticking only the same
        ' single boat in both rows yields nothing and raises the warning.
        Dim SelectBoatNo(6) As String
        ' Second-place selection, indexed by boat number like SelectBoatNo.
        Dim TyakugyoushaBoatNo(6) As String
        ' BoatNo is the first-place boat. Its row is SelectBoatNo.
        Dim BoatNo As Integer
        ' BoatNo2 is the second-place boat. Its row is TyakugyoushaBoatNo.
        Dim BoatNo2, SakuseiCnt, SakuseiZenCnt As Integer

        ' All the reads and lookups below share this Try.
        Try
            '艇番の取得
            '1着の艇番号取得
            If ChkF1Chaku1ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The first-place row comes from the ChkF1Chaku1 boxes, read the same way as the
                ' wheel rows.
                SelectBoatNo(1) = "1"
            Else
                SelectBoatNo(1) = "0"
            End If
            If ChkF1Chaku1ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkF1Chaku1ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkF1Chaku1ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkF1Chaku1ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkF1Chaku1ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If

            '2着の艇番号取得
            If ChkF1Chaku2ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The second-place row comes from the ChkF1Chaku2 boxes. Only Checked counts as
                ' ticked.
                TyakugyoushaBoatNo(1) = "1"
            Else
                TyakugyoushaBoatNo(1) = "0"
            End If
            If ChkF1Chaku2ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoatNo(2) = "1"
            Else
                TyakugyoushaBoatNo(2) = "0"
            End If
            If ChkF1Chaku2ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoatNo(3) = "1"
            Else
                TyakugyoushaBoatNo(3) = "0"
            End If
            If ChkF1Chaku2ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoatNo(4) = "1"
            Else
                TyakugyoushaBoatNo(4) = "0"
            End If
            If ChkF1Chaku2ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoatNo(5) = "1"
            Else
                TyakugyoushaBoatNo(5) = "0"
            End If
            If ChkF1Chaku2ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoatNo(6) = "1"
            Else
                TyakugyoushaBoatNo(6) = "0"
            End If

            '購入配列数の計算
            ReDim _Addkaime(0)

            ' The counters start from zero on every call.
            SakuseiCnt = 0
            SakuseiZenCnt = 0

            ' A boat ticked in both rows is used in each place, but never twice in one
            ' combination.
            For BoatNo = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' Unticked first-place boats are skipped before any inner work is done.
                If SelectBoatNo(BoatNo) = "1" Then
                    ' Every boat is tried for second place. Both tests below must pass before an
                    ' entry is made.
                    For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        ' Both checks are needed: the boat must differ from first place and be
                        ' ticked for second place.
                        If BoatNo <> BoatNo2 Then   '1着と2着が異なる時
                            ' With every box in both rows ticked, 6 × 5 = 30 entries are built. If
                            ' either row is empty, none are built.
                            If TyakugyoushaBoatNo(BoatNo2) = "1" Then   '2着の艇番情報があるとき

                                ' Each pass through here adds exactly one entry.
                                SakuseiZenCnt = SakuseiZenCnt + 1
                                SakuseiCnt = SakuseiCnt + 1
                                If SakuseiCnt = 1 Then
                                    ' The first entry replaces the single empty slot that the
                                    ' earlier reset left.
                                    ReDim _Addkaime(1)
                                Else
                                    ReDim Preserve _Addkaime(SakuseiCnt)
                                End If

                                ' Code 3 is used for two-part combinations, as in the wheels.
                                _Addkaime(SakuseiCnt).kachishiki = 3
                                _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                                ' First {1,2} and second {1,2,3} give "1-2", "1-3", "2-1" and
                                ' "2-3", in that order.
                                _Addkaime(SakuseiCnt).kaime = BoatNo & "-" & BoatNo2
                                ' An odds value is fetched for every entry.
                                _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))

                            End If
                        End If
                    Next

                End If
            Next
            ' The warning covers every empty case, including rows that only share one boat.
            If SakuseiZenCnt = 0 Then
                ' 0 means there is no list.
                Formation1Tenkai2T = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' 1 means the list holds SakuseiCnt entries.
                Formation1Tenkai2T = 1
            End If

        Catch oExcept As Exception
            ' The return value stays 0 on error, and no warning appears.
            ExceptionProcess(oExcept)

        End Try
    End Function

    '==============================================
    'フォーメーション１展開の組合せ作成
    '==============================================
    Private Function Formation1Tenkai3T() As Integer
        ' Three-boat formation: one boat from each of the three rows, all three different.
        ' Example: first {1}, second {2,3}, third {2,3,4} give 1-2-3, 1-2-4, 1-3-2, 1-3-4. Returns
        ' 1 on success, 0 when nothing was built.
        Dim SelectBoatNo(6) As String
        ' TyakugyoushaBoat1No holds the second-place row.
        Dim TyakugyoushaBoat1No(6) As String
        ' TyakugyoushaBoat2No holds the third-place row. All three rows are indexed by boat
        ' number.
        Dim TyakugyoushaBoat2No(6) As String
        ' BoatNo1, BoatNo2 and BoatNo3 are first, second and third place, each checked against its
        ' own row.
        Dim BoatNo1, BoatNo2, BoatNo3 As Integer
        ' The counters rise together as entries are added.
        Dim SakuseiCnt, SakuseiZenCnt As Integer

        ' The three row reads and every lookup are inside this Try.
        Try
            '艇番の取得
            '1着の艇番号取得
            If ChkF1Chaku1ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The first-place row comes from the ChkF1Chaku1 boxes.
                SelectBoatNo(1) = "1"
            Else
                SelectBoatNo(1) = "0"
            End If
            If ChkF1Chaku1ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(2) = "1"
            Else
                SelectBoatNo(2) = "0"
            End If
            If ChkF1Chaku1ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(3) = "1"
            Else
                SelectBoatNo(3) = "0"
            End If
            If ChkF1Chaku1ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(4) = "1"
            Else
                SelectBoatNo(4) = "0"
            End If
            If ChkF1Chaku1ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(5) = "1"
            Else
                SelectBoatNo(5) = "0"
            End If
            If ChkF1Chaku1ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                SelectBoatNo(6) = "1"
            Else
                SelectBoatNo(6) = "0"
            End If


            '2着の艇番号取得
            If ChkF1Chaku2ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The second-place row comes from ChkF1Chaku2, the same boxes the two-boat
                ' formation reads for second place.
                TyakugyoushaBoat1No(1) = "1"
            Else
                TyakugyoushaBoat1No(1) = "0"
            End If
            If ChkF1Chaku2ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat1No(2) = "1"
            Else
                TyakugyoushaBoat1No(2) = "0"
            End If
            If ChkF1Chaku2ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat1No(3) = "1"
            Else
                TyakugyoushaBoat1No(3) = "0"
            End If
            If ChkF1Chaku2ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat1No(4) = "1"
            Else
                TyakugyoushaBoat1No(4) = "0"
            End If
            If ChkF1Chaku2ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat1No(5) = "1"
            Else
                TyakugyoushaBoat1No(5) = "0"
            End If
            If ChkF1Chaku2ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat1No(6) = "1"
            Else
                TyakugyoushaBoat1No(6) = "0"
            End If

            '3着の艇番号取得
            If ChkF1Chaku3ShaNo1.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The third-place row comes from the ChkF1Chaku3 boxes.
                TyakugyoushaBoat2No(1) = "1"
            Else
                TyakugyoushaBoat2No(1) = "0"
            End If
            If ChkF1Chaku3ShaNo2.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat2No(2) = "1"
            Else
                TyakugyoushaBoat2No(2) = "0"
            End If
            If ChkF1Chaku3ShaNo3.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat2No(3) = "1"
            Else
                TyakugyoushaBoat2No(3) = "0"
            End If
            If ChkF1Chaku3ShaNo4.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat2No(4) = "1"
            Else
                TyakugyoushaBoat2No(4) = "0"
            End If
            If ChkF1Chaku3ShaNo5.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat2No(5) = "1"
            Else
                TyakugyoushaBoat2No(5) = "0"
            End If
            If ChkF1Chaku3ShaNo6.CheckState = System.Windows.Forms.CheckState.Checked Then
                TyakugyoushaBoat2No(6) = "1"
            Else
                TyakugyoushaBoat2No(6) = "0"
            End If

            '購入配列数の計算
            ReDim _Addkaime(0)

            ' The counters are reset here, after all rows are read.
            SakuseiCnt = 0
            SakuseiZenCnt = 0

            ' The loops nest first, second, third, so entries are sorted in that order.
            For BoatNo1 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                ' An unticked first-place boat skips both inner loops.
                If SelectBoatNo(BoatNo1) = "1" Then
                    ' Every boat is tried for second place, and both tests must pass.
                    For BoatNo2 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        ' A boat ticked in the first two rows can still appear in each place, just
                        ' not twice in one triple.
                        If BoatNo1 <> BoatNo2 Then
                            '一着と二着が異なる時
                            '二着の艇番情報があるとき
                            If TyakugyoushaBoat1No(BoatNo2) = "1" Then
                                ' The third loop runs only for a valid first and second pair.
                                For BoatNo3 = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                                    ' The third boat is checked against both earlier places before
                                    ' its own row is read.
                                    If BoatNo3 <> BoatNo1 And BoatNo3 <> BoatNo2 Then    '自艇と二着行者艇と異なる時
                                        '三着の艇番情報があるとき
                                        If TyakugyoushaBoat2No(BoatNo3) = "1" Then

                                            ' With every box ticked in all three rows, 6 × 5 × 4 =
                                            ' 120 entries are built. First {1} with second {1}
                                            ' builds none.
                                            SakuseiZenCnt = SakuseiZenCnt + 1
                                            SakuseiCnt = SakuseiCnt + 1
                                            ' Same growth pattern as the other builders: the first
                                            ' hit resizes plainly, later hits use Preserve.
                                            If SakuseiCnt = 1 Then
                                                ReDim _Addkaime(1)
                                            Else
                                                ReDim Preserve _Addkaime(SakuseiCnt)
                                            End If
                                            ' Code 6 marks three-part combinations.
                                            _Addkaime(SakuseiCnt).kachishiki = 6
                                            _Addkaime(SakuseiCnt).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(SakuseiCnt).kachishiki)
                                            ' Boat numbers are joined as plain decimal text with
                                            ' no padding, the same format the wheel builders
                                            ' produce.
                                            _Addkaime(SakuseiCnt).kaime = BoatNo1 & "-" & BoatNo2 & "-" & BoatNo3
                                            ' A full set of ticks means 120 lookups, one per
                                            ' entry.
                                            _Addkaime(SakuseiCnt).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(SakuseiCnt).kachishiki, _Addkaime(SakuseiCnt).kaime, _OddsMoji(_Addkaime(SakuseiCnt).kachishiki))

                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next
                End If
            Next
            ' An empty row, or rows that leave no three different boats, ends here with the
            ' warning.
            If SakuseiZenCnt = 0 Then
                ' 0 tells the caller nothing was built.
                Formation1Tenkai3T = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。",
                       AppProgramAdmin.APP_TITLE,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Exclamation)
            Else
                ' 1 means the entries are ready at indexes 1 upward.
                Formation1Tenkai3T = 1
            End If

        Catch oExcept As Exception
            ' After handling, the return value stays 0, and _Addkaime may hold part of the list.
            ExceptionProcess(oExcept)

        End Try
    End Function
End Class
