' Expands the trio formation checkboxes on the add-ticket form into a list of unordered three-boat
' tickets held in _Addkaime. Formation1Tenkai3F reads three rows of six boat checkboxes and takes
' one boat from each row. Formation2Tenkai3F reads two rows and takes one boat from the first row
' and a pair from the second. Both rebuild _Addkaime from index 1, write each trio as its numbers
' in ascending order joined by "=", and call TrioExists on the entries added so far so that each
' trio appears once. Each returns 1 when at least one ticket was made, and otherwise returns 0
' after showing a warning.
Imports BoatRaceCom
Imports Kcommon

Partial Friend Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    '   追加登録している買目構造体配列

#Region "三連複"

    '   3連複隊形指定関数
    Private Function Formation1Tenkai3F() As Integer

        Try
            ' i, j and ksu are the boat numbers taken from the first, second and third rows. ki is
            ' the last filled index of _Addkaime and kc counts the tickets made; both are raised
            ' together, so they stay equal.
            Dim i, j, ki, kc, ksu As Integer
            ' Each array uses indexes 1 to 6 for boats 1 to 6 and holds "1" when the box is ticked
            ' and "0" when it is not. Index 0 is never used.
            Dim famu1(6), famu2(6), famu3(6) As String

            '   1着選択状況編集
            '   1着第1艇
            If ChkF1Chaku1ShaNo1.CheckState = CheckState.Checked Then
                famu1(1) = "1"
            Else
                famu1(1) = "0"
            End If
            '   1着第2艇
            If ChkF1Chaku1ShaNo2.CheckState = CheckState.Checked Then
                famu1(2) = "1"
            Else
                famu1(2) = "0"
            End If
            '   1着第3艇
            If ChkF1Chaku1ShaNo3.CheckState = CheckState.Checked Then
                famu1(3) = "1"
            Else
                famu1(3) = "0"
            End If
            '   1着第4艇
            If ChkF1Chaku1ShaNo4.CheckState = CheckState.Checked Then
                famu1(4) = "1"
            Else
                famu1(4) = "0"
            End If
            '   1着第5艇
            If ChkF1Chaku1ShaNo5.CheckState = CheckState.Checked Then
                famu1(5) = "1"
            Else
                famu1(5) = "0"
            End If
            '   1着第6艇
            If ChkF1Chaku1ShaNo6.CheckState = CheckState.Checked Then
                famu1(6) = "1"
            Else
                famu1(6) = "0"
            End If

            '   2着選択状況編集
            '   2着第1艇
            If ChkF1Chaku2ShaNo1.CheckState = CheckState.Checked Then
                famu2(1) = "1"
            Else
                famu2(1) = "0"
            End If
            '   2着第2艇
            If ChkF1Chaku2ShaNo2.CheckState = CheckState.Checked Then
                famu2(2) = "1"
            Else
                famu2(2) = "0"
            End If
            '   2着第3艇
            If ChkF1Chaku2ShaNo3.CheckState = CheckState.Checked Then
                famu2(3) = "1"
            Else
                famu2(3) = "0"
            End If
            '   2着第4艇
            If ChkF1Chaku2ShaNo4.CheckState = CheckState.Checked Then
                famu2(4) = "1"
            Else
                famu2(4) = "0"
            End If
            '   2着第5艇
            If ChkF1Chaku2ShaNo5.CheckState = CheckState.Checked Then
                famu2(5) = "1"
            Else
                famu2(5) = "0"
            End If
            '   2着第6艇
            If ChkF1Chaku2ShaNo6.CheckState = CheckState.Checked Then
                famu2(6) = "1"
            Else
                famu2(6) = "0"
            End If


            '   3着選択状況編集
            '   3着第1艇
            If ChkF1Chaku3ShaNo1.CheckState = CheckState.Checked Then
                famu3(1) = "1"
            Else
                famu3(1) = "0"
            End If
            '   3着第2艇
            If ChkF1Chaku3ShaNo2.CheckState = CheckState.Checked Then
                famu3(2) = "1"
            Else
                famu3(2) = "0"
            End If
            '   3着第3艇
            If ChkF1Chaku3ShaNo3.CheckState = CheckState.Checked Then
                famu3(3) = "1"
            Else
                famu3(3) = "0"
            End If
            '   3着第4艇
            If ChkF1Chaku3ShaNo4.CheckState = CheckState.Checked Then
                famu3(4) = "1"
            Else
                famu3(4) = "0"
            End If
            '   3着第5艇
            If ChkF1Chaku3ShaNo5.CheckState = CheckState.Checked Then
                famu3(5) = "1"
            Else
                famu3(5) = "0"
            End If
            '   3着第6艇
            If ChkF1Chaku3ShaNo6.CheckState = CheckState.Checked Then
                famu3(6) = "1"
            Else
                famu3(6) = "0"
            End If

            ' Discards tickets from any earlier expansion and leaves only the unused slot 0, so
            ' TrioExists compares nothing while ki is 0.
            ReDim _Addkaime(0)

            ki = 0
            kc = 0
            ' Visits every ordered choice of three different ticked boats, one from each row. The
            ' same trio reached in another order, for example 2 then 1 then 3 after 1 then 2 then
            ' 3, yields the same text and is rejected by TrioExists.
            For i = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                If famu1(i) = "1" Then
                    For j = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        If i <> j Then
                            If famu2(j) = "1" Then
                                For ksu = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                                    If ksu <> i AndAlso _
                                       ksu <> j AndAlso _
                                       famu3(ksu) = "1" AndAlso _
                                       Not TrioExists(i, j, ksu, ki) Then

                                        kc = kc + 1
                                        ki = ki + 1
                                        ' Tickets are stored from index 1. The plain ReDim on the
                                        ' first hit drops only slot 0, which never holds a ticket.
                                        ' Later growth needs Preserve to keep the rows already
                                        ' filled.
                                        If ki = 1 Then
                                            ReDim _Addkaime(1)
                                        Else
                                            ReDim Preserve _Addkaime(ki)
                                        End If

                                        Dim val As String
                                        ' The six branches put the three distinct numbers in
                                        ' ascending order, which is the same text TrioExists
                                        ' builds. For i=3, j=1, ksu=2 the fourth branch matches
                                        ' and gives 1=2=3. The empty-string Else is never reached,
                                        ' because the guards above make the three numbers differ.
                                        If (i < j) AndAlso (j < ksu) Then
                                            val = CStr(i) & "=" & CStr(j) & "=" & CStr(ksu)
                                        ElseIf (i < ksu) AndAlso (ksu < j) Then
                                            val = CStr(i) & "=" & CStr(ksu) & "=" & CStr(j)
                                        ElseIf (j < i) AndAlso (i < ksu) Then
                                            val = CStr(j) & "=" & CStr(i) & "=" & CStr(ksu)
                                        ElseIf (j < ksu) AndAlso (ksu < i) Then
                                            val = CStr(j) & "=" & CStr(ksu) & "=" & CStr(i)
                                        ElseIf (ksu < i) AndAlso (i < j) Then
                                            val = CStr(ksu) & "=" & CStr(i) & "=" & CStr(j)
                                        ElseIf (ksu < j) AndAlso (j < i) Then
                                            val = CStr(ksu) & "=" & CStr(j) & "=" & CStr(i)
                                        Else
                                            val = ""
                                        End If

                                        ' Every ticket built here uses bet type 7. Its display
                                        ' text comes from GetKachishikiMoji, and the string at
                                        ' index 7 of _OddsMoji goes with the ticket text to
                                        ' DBAccess.GetOddsValue to fill choseimaeKonyuOdds.
                                        _Addkaime(ki).kachishiki = 7
                                        _Addkaime(ki).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(ki).kachishiki)
                                        ' A set already added is skipped above, so each set is
                                        ' appended once. First row {1}, second
                                        ' {2,3}, third {2,3,4} gives 1=2=3, 1=2=4, 1=3=4.
                                        _Addkaime(ki).kaime = val
                                        _Addkaime(ki).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(ki).kachishiki, _Addkaime(ki).kaime, _OddsMoji(_Addkaime(ki).kachishiki))

                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

            ' kc stays 0 when no choice gives three different boats, for example when every row
            ' ticks only boat 1 or a row has nothing ticked. The user is then warned, 0 is
            ' returned, and _Addkaime holds only the empty slot 0.
            If kc = 0 Then
                Formation1Tenkai3F = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            Formation1Tenkai3F = 1

        Catch ex As Exception
            ' After ExceptionProcess handles the error, the function returns the Integer default
            ' 0, the same result as an empty selection. _Addkaime may still hold the tickets
            ' written before the failure.
            ExceptionProcess(ex)
        End Try
    End Function


    '   3連複隊形指定関数
    Private Function Formation2Tenkai3F() As Integer

        Try
            ' k1 is the second boat of the pair taken from the second row, and j is always the
            ' smaller of the pair. There is no third row, so the two-row layout yields trios made
            ' of one boat from the first row plus any two from the second.
            Dim i, j, ki, kc, k1 As Integer
            Dim famu1(6), famu2(6) As String

            '   1着選択状況編集
            '   1着第1艇
            If ChkF2Chaku1ShaNo1.CheckState = CheckState.Checked Then
                famu1(1) = "1"
            Else
                famu1(1) = "0"
            End If
            '   1着第2艇
            If ChkF2Chaku1ShaNo2.CheckState = CheckState.Checked Then
                famu1(2) = "1"
            Else
                famu1(2) = "0"
            End If
            '   1着第3艇
            If ChkF2Chaku1ShaNo3.CheckState = CheckState.Checked Then
                famu1(3) = "1"
            Else
                famu1(3) = "0"
            End If
            '   1着第4艇
            If ChkF2Chaku1ShaNo4.CheckState = CheckState.Checked Then
                famu1(4) = "1"
            Else
                famu1(4) = "0"
            End If
            '   1着第5艇
            If ChkF2Chaku1ShaNo5.CheckState = CheckState.Checked Then
                famu1(5) = "1"
            Else
                famu1(5) = "0"
            End If
            '   1着第6艇
            If ChkF2Chaku1ShaNo6.CheckState = CheckState.Checked Then
                famu1(6) = "1"
            Else
                famu1(6) = "0"
            End If

            '   2着選択状況編集
            '   2着第1艇
            If ChkF2Chaku2ShaNo1.CheckState = CheckState.Checked Then
                famu2(1) = "1"
            Else
                famu2(1) = "0"
            End If
            '   2着第2艇
            If ChkF2Chaku2ShaNo2.CheckState = CheckState.Checked Then
                famu2(2) = "1"
            Else
                famu2(2) = "0"
            End If
            '   2着第3艇
            If ChkF2Chaku2ShaNo3.CheckState = CheckState.Checked Then
                famu2(3) = "1"
            Else
                famu2(3) = "0"
            End If
            '   2着第4艇
            If ChkF2Chaku2ShaNo4.CheckState = CheckState.Checked Then
                famu2(4) = "1"
            Else
                famu2(4) = "0"
            End If
            '   2着第5艇
            If ChkF2Chaku2ShaNo5.CheckState = CheckState.Checked Then
                famu2(5) = "1"
            Else
                famu2(5) = "0"
            End If
            '   2着第6艇
            If ChkF2Chaku2ShaNo6.CheckState = CheckState.Checked Then
                famu2(6) = "1"
            Else
                famu2(6) = "0"
            End If

            ReDim _Addkaime(0)

            ki = 0
            kc = 0
            For i = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                If famu1(i) = "1" Then
                    For j = 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                        If i <> j Then
                            If famu2(j) = "1" Then
                                ' Starting k1 one above j takes each unordered pair from the
                                ' second row once. With first row {3} and second row {1,2,4}, the
                                ' pairs 1-2, 1-4 and 2-4 give 1=2=3, 1=3=4 and 2=3=4.
                                For k1 = j + 1 To AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu
                                    ' A boat ticked in both rows is skipped as a pair member when
                                    ' it is the first-row pick. A trio already added is skipped:
                                    ' first {1,2} and second {1,2,3} gives 1=2=3 from i=1 with
                                    ' pair 2,3, and not again from i=2 with pair 1,3.
                                    If k1 <> i AndAlso _
                                       famu2(k1) = "1" AndAlso _
                                       Not TrioExists(i, j, k1, ki) Then

                                        ' Growth of _Addkaime follows the same pattern as in
                                        ' Formation1Tenkai3F: the first ticket replaces the array
                                        ' with slots 0 and 1, and each later one keeps the filled
                                        ' rows with Preserve.
                                        kc = kc + 1
                                        ki = ki + 1
                                        If ki = 1 Then
                                            ReDim _Addkaime(1)
                                        Else
                                            ReDim Preserve _Addkaime(ki)
                                        End If

                                        Dim val As String
                                        ' Uses the same ascending ordering as Formation1Tenkai3F,
                                        ' with k1 in place of ksu. Since j < k1 always holds here,
                                        ' only the first, second and fifth branches can match.
                                        If (i < j) AndAlso (j < k1) Then
                                            val = CStr(i) & "=" & CStr(j) & "=" & CStr(k1)
                                        ElseIf (i < k1) AndAlso (k1 < j) Then
                                            val = CStr(i) & "=" & CStr(k1) & "=" & CStr(j)
                                        ElseIf (j < i) AndAlso (i < k1) Then
                                            val = CStr(j) & "=" & CStr(i) & "=" & CStr(k1)
                                        ElseIf (j < k1) AndAlso (k1 < i) Then
                                            val = CStr(j) & "=" & CStr(k1) & "=" & CStr(i)
                                        ElseIf (k1 < i) AndAlso (i < j) Then
                                            val = CStr(k1) & "=" & CStr(i) & "=" & CStr(j)
                                        ElseIf (k1 < j) AndAlso (j < i) Then
                                            val = CStr(k1) & "=" & CStr(j) & "=" & CStr(i)
                                        Else
                                            val = ""
                                        End If

                                        ' The fields are filled in the same way as in
                                        ' Formation1Tenkai3F, so tickets from both layouts have
                                        ' bet type 7, its display text, the ascending "a=b=c" text
                                        ' and odds fetched for that text.
                                        _Addkaime(ki).kachishiki = 7
                                        _Addkaime(ki).kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(_Addkaime(ki).kachishiki)
                                        _Addkaime(ki).kaime = val
                                        _Addkaime(ki).choseimaeKonyuOdds = DBAccess.GetOddsValue(_Addkaime(ki).kachishiki, _Addkaime(ki).kaime, _OddsMoji(_Addkaime(ki).kachishiki))

                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

            ' This branch is taken, for example, when the first row is {1} and the second row is
            ' {1,2}. Boat 1 cannot pair with itself and there is no third boat, so the warning is
            ' shown and 0 is returned.
            If kc = 0 Then
                Formation2Tenkai3F = 0
                MessageBox.Show(Me, "正しい組合せを選択してください。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            Formation2Tenkai3F = 1

        Catch ex As Exception
            ' As in Formation1Tenkai3F, an exception leaves the return value at its default 0.
            ExceptionProcess(ex)
        End Try
    End Function

    '   追加済み買目判定
    Private Function TrioExists(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal count As Integer) As Boolean
        ' Sorts a copy of the three numbers so that a, b and c in any order give the same text as
        ' the ascending strings stored by the formation functions. For example, 3, 1, 2 becomes
        ' 1=2=3.
        Dim t() As Integer = {a, b, c}
        System.Array.Sort(t)
        Dim s As String = CStr(t(0)) & "=" & CStr(t(1)) & "=" & CStr(t(2))
        ' Scans entries 1 to count in order. Both callers pass their current ki, so only tickets
        ' written during the current expansion are compared, and a count of 0 returns False at
        ' once.
        For n As Integer = 1 To count
            If _Addkaime(n).kaime = s Then Return True
        Next
        Return False
    End Function

#End Region

End Class
