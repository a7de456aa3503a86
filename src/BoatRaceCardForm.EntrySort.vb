Option Explicit On
Option Strict On
Imports C1.Win.C1FlexGrid
Imports BoatRaceCom
Imports Kcommon
Imports C1.C1Excel
Imports System.Drawing.Printing


Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Sorts pData(pStart..pEnd) in place by the key for grid column pColIndex, using a top-down
    ''' merge sort. Both bounds are inclusive. pTmp is scratch space and must be addressable at
    ''' every index in pStart..pEnd. Only that slice of pTmp is touched, so one scratch array as
    ''' long as pData can serve every level of the recursion. The recursion depth grows with log2 of
    ''' the range length; a range of 6 rows goes 3 levels deep.
    ''' </summary>
    Sub ShussohyoMergeSort1(pColIndex As Integer, ByRef pData() As BoatRaceDataAccess.ShussoHyoStruct, ByRef pTmp() As BoatRaceDataAccess.ShussoHyoStruct, pStart As Integer, pEnd As Integer)
        ' pData is written only by the copy-back at the end, after a merge has filled its whole
        ' range. An exception part-way through therefore leaves pData as a reordering of the
        ' input, with no row lost or duplicated.
        Try

            ' A range of one row (pStart = pEnd) is already sorted, and an empty or inverted range
            ' (pStart > pEnd) has nothing to do. Both fall straight through, which is what ends
            ' the recursion.
            If pStart < pEnd Then
                ' i, j and k are locals of this call, so the nested calls made below cannot move
                ' this level's cursors. After the merge, i is reused as the loop counter for the
                ' copy-back, because by then its role as the left cursor is over.
                Dim i As Integer
                ' j is the right-run cursor. It runs from middle + 1 up to pEnd + 1. Reaching pEnd
                ' + 1 means the right run is used up, and every Case tests for that first.
                Dim j As Integer
                ' k is the write position in pTmp. Whichever Case runs, k visits each index from
                ' pStart to pEnd once, so pTmp(pStart..pEnd) is fully overwritten before the
                ' copy-back reads it.
                Dim k As Integer
                ' middle is the last index of the left run. The left cursor stops at middle + 1
                ' and the right cursor starts there, so the two runs meet with no gap and no
                ' overlap.
                Dim middle As Integer

                ' Integer division rounds down, so the left half gets the extra row when the count
                ' is odd. For example, pStart 0 and pEnd 5 give middle 2, left 0..2 and right
                ' 3..5. For pStart 0 and pEnd 4, middle is 2, left is 0..2 and right is 3..4.
                middle = (pStart + pEnd) \ 2

                ' Both halves must be fully sorted in pData before the merge below reads them. The
                ' merge only ever compares the head of each run.
                Call ShussohyoMergeSort1(pColIndex, pData, pTmp, pStart, middle)
                ' In the 0..5 example, this call sorts 3..5. That range splits again at middle 4
                ' into 3..4 and 5..5, and 3..4 splits into two single rows, which is the base
                ' case. The left call has already returned, so the two calls never use pTmp at the
                ' same time.
                Call ShussohyoMergeSort1(pColIndex, pData, pTmp, middle + 1, pEnd)

                ' i walks the left run (pStart..middle) and j walks the right run
                ' (middle+1..pEnd). Each case below fills pTmp(k) once for every k from pStart to
                ' pEnd, so exactly pEnd - pStart + 1 rows are emitted.
                i = pStart
                ' A right run of one row shows the exit path. With pStart 4 and pEnd 5, middle is
                ' 4 and j starts at 5. Once row 5 is taken, j is 6, which is pEnd + 1, and every
                ' remaining slot takes a left row through the first OrElse term.
                j = middle + 1

                ' Each Case merges with its own key order, and every branch uses the same
                ' take-left test. A left row is taken when the right run is used up, or when the
                ' left run still has rows and its row sorts strictly before the right row. In
                ' every other situation the right row is taken, including when the keys are fully
                ' equal. Select Case picks the first Case that matches, so a column index listed
                ' in two Cases is handled by the earlier one.
                Select Case pColIndex
                    ' The teiban-only test in this Case also appears in the series-record range
                    ' and in Case Else. Those column indexes therefore all produce the same order,
                    ' and a change to one test should be mirrored in the others to keep it that
                    ' way.
                    Case _COL_TEIBAN
                        ' Trace with left teiban 1, 4, 5 and right teiban 2, 3, 6 over 0..5. Take
                        ' 1. 4 < 2 fails, so take 2. 4 < 3 fails, so take 3. 4 < 6, take 4. 5 < 6,
                        ' take 5. Now i is 3, which is middle + 1, so the AndAlso stops and 6 is
                        ' taken. pTmp(0..5) holds 1 through 6.
                        For k = pStart To pEnd
                            ' The short-circuit operators carry the bounds logic. When j = pEnd +
                            ' 1, OrElse stops before pData(j) is read, and that index can lie past
                            ' the end of the array. When i = middle + 1, AndAlso stops the
                            ' comparison, so pData(middle + 1), which belongs to the right run, is
                            ' never treated as a left row. The right-exhausted branch does not
                            ' check i, and it needs no check: the slots left to fill equal the
                            ' left rows not yet taken. Here teiban is the only key, in ascending
                            ' order.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).teiban < pData(j).teiban) Then
                                ' The left row is copied before i moves, so pData(i) still names
                                ' the row that won the test.
                                pTmp(k) = pData(i)
                                ' When the loop ends, i has reached middle + 1 and j has reached
                                ' pEnd + 1. Both runs have been drained, so no row of the range is
                                ' skipped or read twice.
                                i = i + 1
                            Else
                                ' This branch also runs once the left run is used up. It needs no
                                ' check on j: in that state the slots left to fill equal the right
                                ' rows not yet taken, so j stays within middle + 1..pEnd while it
                                ' reads.
                                pTmp(k) = pData(j)
                                ' When j reaches pEnd + 1 here, the first test in the condition
                                ' switches every remaining slot to the left run.
                                j = j + 1
                            End If
                        Next k
                    ' The key order is kyubetsuZenZenki ascending, then zenkokuShoritsu
                    ' descending, then teiban ascending. Each later term repeats the equality
                    ' tests of the earlier keys, so it only decides once those keys tie. A key
                    ' added without those equality guards would override the primary key. For
                    ' example, with equal kyubetsuZenZenki, a row rated 6.50 comes before one
                    ' rated 5.80, whatever their teiban.
                    Case _COL_KYUBETSU_ZENZENKI
                        For k = pStart To pEnd
                            ' Trace with equal kyubetsuZenZenki. The left row has zenkokuShoritsu
                            ' 5.80 and teiban 1, and the right row has 6.50 and teiban 4. The
                            ' first term fails because the classes are equal. The second fails
                            ' because 5.80 > 6.50 is false, and the third fails because the rates
                            ' differ. The right row therefore goes first despite its larger
                            ' teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kyubetsuZenZenki < pData(j).kyubetsuZenZenki OrElse (pData(i).kyubetsuZenZenki = pData(j).kyubetsuZenZenki AndAlso pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu) OrElse (pData(i).kyubetsuZenZenki = pData(j).kyubetsuZenZenki AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                ' Copying the whole structure moves every field of the row
                                ' together. The merged row in pTmp therefore keeps all of the
                                ' columns the grid shows, not only the ones compared here.
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' This uses the same three-level order as the class column above, with
                    ' kyubetsuZenki as the primary key.
                    Case _COL_KYUBETSU_ZENKI
                        For k = pStart To pEnd
                            ' The tie chain matches the Case above. Take a left row and a right
                            ' row with equal kyubetsuZenki, equal zenkokuShoritsu, and teiban 2 on
                            ' the left against 3 on the right. The left row passes the third term
                            ' and is taken first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kyubetsuZenki < pData(j).kyubetsuZenki OrElse (pData(i).kyubetsuZenki = pData(j).kyubetsuZenki AndAlso pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu) OrElse (pData(i).kyubetsuZenki = pData(j).kyubetsuZenki AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' This uses the same three-level order with kyubetsu as the primary key.
                    ' zenkokuShoritsu, descending, breaks ties within a class, and teiban breaks
                    ' the rest.
                    Case _COL_KYUBETSU
                        For k = pStart To pEnd
                            ' Only the leading field name differs from the two Cases above. Each
                            ' condition writes out its comparisons in full, so a change to the key
                            ' order has to be made in all three.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kyubetsu < pData(j).kyubetsu OrElse (pData(i).kyubetsu = pData(j).kyubetsu AndAlso pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu) OrElse (pData(i).kyubetsu = pData(j).kyubetsu AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' torokuBango is the only key and has no teiban fallback. Rows with equal
                    ' torokuBango are ordered by the merge rule alone: at each merge, the
                    ' right-run row goes first.
                    Case _COL_TOROKUBANGO
                        For k = pStart To pEnd
                            ' Trace with two rows that hold the same torokuBango, A in the left
                            ' run and B in the right. The < test fails, so B goes to pTmp first
                            ' and A follows. Within one merge, the right-run row leads on an equal
                            ' key.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).torokuBango < pData(j).torokuBango) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' senshuMei is compared with the Visual Basic < operator and has no teiban
                    ' fallback. Equal names come out with the right-run row first at each merge.
                    Case _COL_SENSHU_SIMEI_KANJI
                        For k = pStart To pEnd
                            ' senshuMei is the only field compared. A left row is taken only when
                            ' its senshuMei is strictly smaller or the right run has run out, so
                            ' equal names depend on which run each row sits in.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).senshuMei < pData(j).senshuMei) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' senshuMeiKana likewise has no teiban fallback, so equal values follow the
                    ' right-run-first merge rule.
                    Case _COL_SENSHU_SIMEI_KANA
                        For k = pStart To pEnd
                            ' senshuMeiKana is compared with < directly, with no conversion. The
                            ' ordering is whatever < gives for that field's type.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).senshuMeiKana < pData(j).senshuMeiKana) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' This and the following personal-profile columns sort ascending on their
                    ' field, with teiban ascending as the tie-break.
                    Case _COL_SEX
                        For k = pStart To pEnd
                            ' Take a left row with teiban 5 and a right row with teiban 2, both
                            ' with the same sex value. The left row fails both terms, so the
                            ' teiban 2 row is placed first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).sex < pData(j).sex OrElse (pData(i).sex = pData(j).sex AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_AGE
                        For k = pStart To pEnd
                            ' Example: nenrei 28 in the left run against nenrei 35 in the right
                            ' run passes the first term, so the 28 row is written first. Two rows
                            ' that are both 30 are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).nenrei < pData(j).nenrei OrElse (pData(i).nenrei = pData(j).nenrei AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_HEIGHT
                        For k = pStart To pEnd
                            ' shincho uses the same two-term shape as nenrei: the field ascending,
                            ' then teiban ascending once the field ties.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shincho < pData(j).shincho OrElse (pData(i).shincho = pData(j).shincho AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_WEIGHT
                        For k = pStart To pEnd
                            ' The ascending test applies to taijyu. For example, a taijyu of 50 in
                            ' the right run is taken before 52 in the left run, because 52 < 50
                            ' fails.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).taijyu < pData(j).taijyu OrElse (pData(i).taijyu = pData(j).taijyu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_BLOOD
                        For k = pStart To pEnd
                            ' ketuekigta is compared with < and =, so the order between its values
                            ' is the one those operators define for its type. Only equal values
                            ' reach teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ketuekigta < pData(j).ketuekigta OrElse (pData(i).ketuekigta = pData(j).ketuekigta AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_SHIBU
                        For k = pStart To pEnd
                            ' Take rows with shibu values that compare equal. The left row is
                            ' taken only if its teiban is lower, so within one shibu value the
                            ' rows come out in teiban order.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shibu < pData(j).shibu OrElse (pData(i).shibu = pData(j).shibu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_SHUSSHIN
                        For k = pStart To pEnd
                            ' shusshin sorts the same way as shibu, using its own field.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shusshin < pData(j).shusshin OrElse (pData(i).shusshin = pData(j).shusshin AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_YOSEIKI
                        For k = pStart To pEnd
                            ' With equal yoseiki, the row with the lower teiban is written first.
                            ' Otherwise the smaller yoseiki leads.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).yoseiki < pData(j).yoseiki OrElse (pData(i).yoseiki = pData(j).yoseiki AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' From here, count and rate columns sort descending (">"), so the highest
                    ' value comes first. Ties fall back to teiban ascending.
                    Case _COL_KIBETSU_SHORITSU
                        For k = pStart To pEnd
                            ' The take-left test here uses >, so only the primary key flips
                            ' direction and teiban still uses <. Example: left 7.20 against right
                            ' 6.10 passes, so 7.20 is written first. With 6.10 against 6.10,
                            ' teiban 1 goes before teiban 3.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuZenkokuShoRitsu > pData(j).kibetsuZenkokuShoRitsu OrElse (pData(i).kibetsuZenkokuShoRitsu = pData(j).kibetsuZenkokuShoRitsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_FUKUSHORITSU
                        For k = pStart To pEnd
                            ' kibetsuFukushoRitsu follows the descending-then-teiban shape of the
                            ' Case above. A left row with the larger value wins outright.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuFukushoRitsu > pData(j).kibetsuFukushoRitsu OrElse (pData(i).kibetsuFukushoRitsu = pData(j).kibetsuFukushoRitsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_1CHAKU_KAISU
                        For k = pStart To pEnd
                            ' Example: a left row with kibetsu1chakuKaisu 3 against a right row
                            ' with 1 passes the > test and is taken first. Equal values fall to
                            ' teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsu1chakuKaisu > pData(j).kibetsu1chakuKaisu OrElse (pData(i).kibetsu1chakuKaisu = pData(j).kibetsu1chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_2CHAKU_KAISU
                        For k = pStart To pEnd
                            ' kibetsu2chakuKaisu has the same two-term descending test. Only a
                            ' strictly larger left value, or an equal value with a lower teiban,
                            ' takes the left row.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsu2chakuKaisu > pData(j).kibetsu2chakuKaisu OrElse (pData(i).kibetsu2chakuKaisu = pData(j).kibetsu2chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_SHUSSO_KAISU
                        For k = pStart To pEnd
                            ' kibetsuShussoKaisu uses the same descending test. A right row with
                            ' 12 is taken before a left row with 10.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuShussoKaisu > pData(j).kibetsuShussoKaisu OrElse (pData(i).kibetsuShussoKaisu = pData(j).kibetsuShussoKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_YUSHUTSU_KAISU
                        For k = pStart To pEnd
                            ' kibetsuYushutsuKaisu is handled the same way as the other kibetsu
                            ' values.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuYushutsuKaisu > pData(j).kibetsuYushutsuKaisu OrElse (pData(i).kibetsuYushutsuKaisu = pData(j).kibetsuYushutsuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_KIBETSU_YUSHO_KAISU
                        For k = pStart To pEnd
                            ' kibetsuYushoKaisu uses the same test. A row with a value of 0 is
                            ' written after every row with a positive value.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuYushoKaisu > pData(j).kibetsuYushoKaisu OrElse (pData(i).kibetsuYushoKaisu = pData(j).kibetsuYushoKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' countF sorts descending, so the row with the most F counts comes first. Ties
                    ' fall back to teiban.
                    Case _COL_F_COUNT
                        For k = pStart To pEnd
                            ' Example: countF 2 against 0 puts the 2 row first. Two rows with 0
                            ' are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).countF > pData(j).countF OrElse (pData(i).countF = pData(j).countF AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_L_COUNT
                        For k = pStart To pEnd
                            ' countL is handled the same way as countF, using its own field. Rows
                            ' with larger countL values come out first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).countL > pData(j).countL OrElse (pData(i).countL = pData(j).countL AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' Two column indexes share this key. averageStart sorts ascending, so the
                    ' smallest value comes first.
                    Case _COL_AVE_START, _COL_MARK_AVE_START
                        For k = pStart To pEnd
                            ' Example: averageStart 0.15 in the right run against 0.18 in the left
                            ' run fails the left test, so the 0.15 row is written first. Both
                            ' listed column indexes produce this same order.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).averageStart < pData(j).averageStart OrElse (pData(i).averageStart = pData(j).averageStart AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' noryokuShisuZenki sorts descending, with teiban as the tie-break.
                    Case _COL_NORYOKU_SHISU_ZENKI
                        For k = pStart To pEnd
                            ' Example: noryokuShisuZenki 55 against 52 takes the 55 row first, and
                            ' equal values go by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).noryokuShisuZenki > pData(j).noryokuShisuZenki OrElse (pData(i).noryokuShisuZenki = pData(j).noryokuShisuZenki AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_NORYOKU_SHISU, _COL_MARK_NORYOKU_SHISU
                        For k = pStart To pEnd
                            ' Both the plain and the mark column sort by noryokuShisu.
                            ' noryokuShisuZenki is not consulted here, even as a tie-break.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).noryokuShisu > pData(j).noryokuShisu OrElse (pData(i).noryokuShisu = pData(j).noryokuShisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The key order is zenkokuShoritsu, then zenkoku2ritsu, then zenkoku3ritsu,
                    ' all descending, then teiban ascending. For example, take two rows at 6.50 /
                    ' 45.0 / 60.0 and 6.50 / 45.0 / 62.0. The first two keys tie, so the row with
                    ' 62.0 goes first even if its teiban is larger.
                    Case _COL_ZENKOKU_SHORITSU, _COL_MARK_ZENKOKU_SHORITSU
                        For k = pStart To pEnd
                            ' The fourth term is the only one that reaches teiban, and it applies
                            ' only when all three rates match. Each earlier term repeats the
                            ' equality guards for the keys before it, so the order of the keys is
                            ' fixed by these guards.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu OrElse (pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku2ritsu > pData(j).zenkoku2ritsu) OrElse (pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).zenkoku3ritsu > pData(j).zenkoku3ritsu) OrElse (pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).zenkoku3ritsu = pData(j).zenkoku3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' zenkoku2ritsu leads here. Ties fall back to zenkokuShoritsu, then
                    ' zenkoku3ritsu, all descending, then teiban.
                    Case _COL_ZENKOKU_2RITSU, _COL_MARK_ZENKOKU_2RITSU
                        For k = pStart To pEnd
                            ' Example with zenkoku2ritsu 45.0 on both rows. zenkokuShoritsu 6.10
                            ' on the left against 6.50 on the right fails the second term, so the
                            ' right row goes first whatever its zenkoku3ritsu is.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).zenkoku2ritsu > pData(j).zenkoku2ritsu OrElse (pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu) OrElse (pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku3ritsu > pData(j).zenkoku3ritsu) OrElse (pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku3ritsu = pData(j).zenkoku3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' zenkoku3ritsu leads here. Ties fall back to zenkokuShoritsu, then
                    ' zenkoku2ritsu, all descending, then teiban.
                    Case _COL_ZENKOKU_3RITSU, _COL_MARK_ZENKOKU_3RITSU
                        For k = pStart To pEnd
                            ' Example: a left zenkoku3ritsu of 60.0 against 58.0 on the right
                            ' passes the first term. The left row is taken even if its
                            ' zenkokuShoritsu is lower.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).zenkoku3ritsu > pData(j).zenkoku3ritsu OrElse (pData(i).zenkoku3ritsu = pData(j).zenkoku3ritsu AndAlso pData(i).zenkokuShoritsu > pData(j).zenkokuShoritsu) OrElse (pData(i).zenkoku3ritsu = pData(j).zenkoku3ritsu AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku2ritsu > pData(j).zenkoku2ritsu) OrElse (pData(i).zenkoku3ritsu = pData(j).zenkoku3ritsu AndAlso pData(i).zenkokuShoritsu = pData(j).zenkokuShoritsu AndAlso pData(i).zenkoku2ritsu = pData(j).zenkoku2ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' This applies the same three-rate order to the tochi fields: tochiShoritsu,
                    ' then tochi2ritsu, then tochi3ritsu, all descending, then teiban.
                    Case _COL_TOCHI_SHORITSU, _COL_MARK_TOCHI_SHORITSU
                        For k = pStart To pEnd
                            ' This condition has the same structure as the zenkokuShoritsu Case,
                            ' with every field swapped for its tochi counterpart. A change to one
                            ' key order belongs in both.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tochiShoritsu > pData(j).tochiShoritsu OrElse (pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi2ritsu > pData(j).tochi2ritsu) OrElse (pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).tochi3ritsu > pData(j).tochi3ritsu) OrElse (pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).tochi3ritsu = pData(j).tochi3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' tochi2ritsu leads here, followed by tochiShoritsu and then tochi3ritsu, all
                    ' descending, then teiban.
                    Case _COL_TOCHI_2RITSU, _COL_MARK_TOCHI_2RITSU
                        For k = pStart To pEnd
                            ' Example with tochi2ritsu tied at 40.0. tochiShoritsu 6.20 on the
                            ' left against 5.90 on the right passes the second term, so the left
                            ' row is written first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tochi2ritsu > pData(j).tochi2ritsu OrElse (pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).tochiShoritsu > pData(j).tochiShoritsu) OrElse (pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi3ritsu > pData(j).tochi3ritsu) OrElse (pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi3ritsu = pData(j).tochi3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' tochi3ritsu leads here, followed by tochiShoritsu and then tochi2ritsu, all
                    ' descending, then teiban.
                    Case _COL_TOCHI_3RITSU, _COL_MARK_TOCHI_3RITSU
                        For k = pStart To pEnd
                            ' With equal tochi3ritsu, tochiShoritsu and tochi2ritsu, the rows fall
                            ' to teiban. A left teiban 6 against a right teiban 1 therefore puts
                            ' the right row first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tochi3ritsu > pData(j).tochi3ritsu OrElse (pData(i).tochi3ritsu = pData(j).tochi3ritsu AndAlso pData(i).tochiShoritsu > pData(j).tochiShoritsu) OrElse (pData(i).tochi3ritsu = pData(j).tochi3ritsu AndAlso pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi2ritsu > pData(j).tochi2ritsu) OrElse (pData(i).tochi3ritsu = pData(j).tochi3ritsu AndAlso pData(i).tochiShoritsu = pData(j).tochiShoritsu AndAlso pData(i).tochi2ritsu = pData(j).tochi2ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' motorbango is the only key, ascending, with no teiban fallback.
                    Case _COL_MOTOR_NO
                        For k = pStart To pEnd
                            ' Only motorbango is compared. Two rows that share a motorbango are
                            ' written with the right-run row first at each merge, the same as the
                            ' other single-key Cases.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).motorbango < pData(j).motorbango) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' motor2ritsu sorts descending, then motor3ritsu descending, then teiban
                    ' ascending.
                    Case _COL_MOTOR_2RITSU, _COL_MARK_MOTOR_2RITSU
                        For k = pStart To pEnd
                            ' Example with motor2ritsu 40.0 on both rows. motor3ritsu 55.0 on the
                            ' left against 60.0 on the right fails the second term, so the right
                            ' row goes first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).motor2ritsu > pData(j).motor2ritsu OrElse (pData(i).motor2ritsu = pData(j).motor2ritsu AndAlso pData(i).motor3ritsu > pData(j).motor3ritsu) OrElse (pData(i).motor2ritsu = pData(j).motor2ritsu AndAlso pData(i).motor3ritsu = pData(j).motor3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' motor3ritsu sorts descending, then motor2ritsu descending, then teiban
                    ' ascending.
                    Case _COL_MOTOR_3RITSU, _COL_MARK_MOTOR_3RITSU
                        For k = pStart To pEnd
                            ' Here motor3ritsu leads. A left row with motor3ritsu 62.0 is taken
                            ' before a right row with 58.0, whatever their motor2ritsu values.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).motor3ritsu > pData(j).motor3ritsu OrElse (pData(i).motor3ritsu = pData(j).motor3ritsu AndAlso pData(i).motor2ritsu > pData(j).motor2ritsu) OrElse (pData(i).motor3ritsu = pData(j).motor3ritsu AndAlso pData(i).motor2ritsu = pData(j).motor2ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' boatbango is the only key, ascending, with no teiban fallback.
                    Case _COL_BOAT_NO
                        For k = pStart To pEnd
                            ' Only boatbango is compared. As with motorbango, equal values are
                            ' written with the right-run row first at each merge.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).boatbango < pData(j).boatbango) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' boat2ritsu sorts descending, then boat3ritsu descending, then teiban
                    ' ascending.
                    Case _COL_BOAT_2RITSU, _COL_MARK_BOAT_2RITSU
                        For k = pStart To pEnd
                            ' This mirrors the motor2ritsu Case using the boat fields. Take
                            ' boat2ritsu 35.0 against 35.0: boat3ritsu 50.0 on the left against
                            ' 48.0 on the right passes, so the left row is first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).boat2ritsu > pData(j).boat2ritsu OrElse (pData(i).boat2ritsu = pData(j).boat2ritsu AndAlso pData(i).boat3ritsu > pData(j).boat3ritsu) OrElse (pData(i).boat2ritsu = pData(j).boat2ritsu AndAlso pData(i).boat3ritsu = pData(j).boat3ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' boat3ritsu sorts descending, then boat2ritsu descending, then teiban
                    ' ascending.
                    Case _COL_BOAT_3RITSU, _COL_MARK_BOAT_3RITSU
                        For k = pStart To pEnd
                            ' This mirrors the motor3ritsu Case using the boat fields. The
                            ' boat2ritsu comparison is reached only when the two boat3ritsu values
                            ' are equal.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).boat3ritsu > pData(j).boat3ritsu OrElse (pData(i).boat3ritsu = pData(j).boat3ritsu AndAlso pData(i).boat2ritsu > pData(j).boat2ritsu) OrElse (pData(i).boat3ritsu = pData(j).boat3ritsu AndAlso pData(i).boat2ritsu = pData(j).boat2ritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' "To" makes the range inclusive, so 14 column indexes
                    ' (_COL_THIS_SERIESE_RECORD through +13) land here. All of them sort by teiban
                    ' only, in the same way as Case Else.
                    Case _COL_THIS_SERIESE_RECORD To _COL_THIS_SERIESE_RECORD + 13
                        For k = pStart To pEnd
                            ' The rows in this range keep the order teiban gives, the same order
                            ' as Case Else.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).teiban < pData(j).teiban) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The series rates and tokutenritsu sort descending, with teiban as the
                    ' tie-break.
                    Case _COL_THIS_SERIESE_1CHAKURITSU
                        For k = pStart To pEnd
                            ' Example: series1Chakuritsu 50.0 against 33.3 takes the 50.0 row
                            ' first. Rows with the same value are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).series1Chakuritsu > pData(j).series1Chakuritsu OrElse (pData(i).series1Chakuritsu = pData(j).series1Chakuritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_THIS_SERIESE_2RENRITSU
                        For k = pStart To pEnd
                            ' series2Renritsu uses the same descending test. A right row with 66.7
                            ' is placed before a left row with 50.0.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).series2Renritsu > pData(j).series2Renritsu OrElse (pData(i).series2Renritsu = pData(j).series2Renritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_THIS_SERIESE_3RENRITSU
                        For k = pStart To pEnd
                            ' series3Renritsu follows the same two-term descending shape.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).series3Renritsu > pData(j).series3Renritsu OrElse (pData(i).series3Renritsu = pData(j).series3Renritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_THIS_SERIESE_TOKUTENRITSU, _COL_MARK_THIS_SERIESE_TOKUTENRITSU
                        For k = pStart To pEnd
                            ' Both listed column indexes sort by seriesTokutenritsu descending. A
                            ' larger value is placed ahead regardless of teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).seriesTokutenritsu > pData(j).seriesTokutenritsu OrElse (pData(i).seriesTokutenritsu = pData(j).seriesTokutenritsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The exhibition columns sort ascending, so the smallest value comes first.
                    ' Ties fall back to teiban.
                    Case _COL_TENJI_SHINYU
                        For k = pStart To pEnd
                            ' Example: tenjiShinnyu 1 against 3 puts the 1 row first. Equal values
                            ' are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiShinnyu < pData(j).tenjiShinnyu OrElse (pData(i).tenjiShinnyu = pData(j).tenjiShinnyu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_START
                        For k = pStart To pEnd
                            ' The _COL_MARK_TENJI_START Case further down uses this same test on
                            ' tenjiStartJyuni, so both columns give the same order.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiStartJyuni < pData(j).tenjiStartJyuni OrElse (pData(i).tenjiStartJyuni = pData(j).tenjiStartJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_TIME
                        For k = pStart To pEnd
                            ' The _COL_MARK_TENJI_TIME Case further down repeats this
                            ' tenjiTimeJyuni test. An edit here should be copied there to keep the
                            ' two columns in step.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiTimeJyuni < pData(j).tenjiTimeJyuni OrElse (pData(i).tenjiTimeJyuni = pData(j).tenjiTimeJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SHUKAI_TIME
                        For k = pStart To pEnd
                            ' _COL_MARK_TENJI_SHUKAI_TIME repeats this tenjiShuKaiJyuni test
                            ' below.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiShuKaiJyuni < pData(j).tenjiShuKaiJyuni OrElse (pData(i).tenjiShuKaiJyuni = pData(j).tenjiShuKaiJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_MAWARIASHI_TIME
                        For k = pStart To pEnd
                            ' tenjiMawariashiJyuni sorts ascending. Its mark column below repeats
                            ' the same condition.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiMawariashiJyuni < pData(j).tenjiMawariashiJyuni OrElse (pData(i).tenjiMawariashiJyuni = pData(j).tenjiMawariashiJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_CHOKUSEN_TIME
                        For k = pStart To pEnd
                            ' tenjiChokusenJyuni sorts ascending. Its mark column below repeats
                            ' the same condition.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiChokusenJyuni < pData(j).tenjiChokusenJyuni OrElse (pData(i).tenjiChokusenJyuni = pData(j).tenjiChokusenJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The shinnyuBetsu count columns sort descending, with teiban as the
                    ' tie-break.
                    Case _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU
                        For k = pStart To pEnd
                            ' Example: shinnyuBetsu1chakuKaisu 4 against 2 puts the 4 row first.
                            ' Rows with equal values are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu1chakuKaisu > pData(j).shinnyuBetsu1chakuKaisu OrElse (pData(i).shinnyuBetsu1chakuKaisu = pData(j).shinnyuBetsu1chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU
                        For k = pStart To pEnd
                            ' This uses the same descending test as the 1chaku Case, on
                            ' shinnyuBetsu2chakuKaisu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu2chakuKaisu > pData(j).shinnyuBetsu2chakuKaisu OrElse (pData(i).shinnyuBetsu2chakuKaisu = pData(j).shinnyuBetsu2chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on shinnyuBetsu3chakuKaisu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu3chakuKaisu > pData(j).shinnyuBetsu3chakuKaisu OrElse (pData(i).shinnyuBetsu3chakuKaisu = pData(j).shinnyuBetsu3chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on shinnyuBetsu4chakuKaisu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu4chakuKaisu > pData(j).shinnyuBetsu4chakuKaisu OrElse (pData(i).shinnyuBetsu4chakuKaisu = pData(j).shinnyuBetsu4chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on shinnyuBetsu5chakuKaisu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu5chakuKaisu > pData(j).shinnyuBetsu5chakuKaisu OrElse (pData(i).shinnyuBetsu5chakuKaisu = pData(j).shinnyuBetsu5chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on shinnyuBetsu6chakuKaisu. It
                            ' is the last of the six count columns.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).shinnyuBetsu6chakuKaisu > pData(j).shinnyuBetsu6chakuKaisu OrElse (pData(i).shinnyuBetsu6chakuKaisu = pData(j).shinnyuBetsu6chakuKaisu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The kibetsuSttApproach rate columns sort descending, with teiban as the
                    ' tie-break.
                    Case _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU
                        For k = pStart To pEnd
                            ' Example: kibetsuSttApproach1chakuRitsu 25.0 on the right against
                            ' 20.0 on the left fails the left test, so the 25.0 row goes first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuSttApproach1chakuRitsu > pData(j).kibetsuSttApproach1chakuRitsu OrElse (pData(i).kibetsuSttApproach1chakuRitsu = pData(j).kibetsuSttApproach1chakuRitsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_2RENRITSU
                        For k = pStart To pEnd
                            ' This uses the same descending test as the 1chaku rate, on
                            ' kibetsuSttApproach2RenRitsu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuSttApproach2RenRitsu > pData(j).kibetsuSttApproach2RenRitsu OrElse (pData(i).kibetsuSttApproach2RenRitsu = pData(j).kibetsuSttApproach2RenRitsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_TENJI_SNINNYUUBETSU_3RENRITSU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on kibetsuSttApproach3RenRitsu.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kibetsuSttApproach3RenRitsu > pData(j).kibetsuSttApproach3RenRitsu OrElse (pData(i).kibetsuSttApproach3RenRitsu = pData(j).kibetsuSttApproach3RenRitsu AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' choseiJyuryo sorts descending, with teiban as the tie-break.
                    Case _COL_CHOSEIJYURYO
                        For k = pStart To pEnd
                            ' Example: choseiJyuryo 2.0 against 0.0 puts the 2.0 row first. Rows
                            ' with equal values are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).choseiJyuryo > pData(j).choseiJyuryo OrElse (pData(i).choseiJyuryo = pData(j).choseiJyuryo AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' Both _COL_TILT and the column index right after it sort by tilt descending,
                    ' with teiban as the tie-break.
                    Case _COL_TILT, _COL_TILT + 1
                        ' The second Case value is computed from _COL_TILT, so if that constant
                        ' changes, both column indexes move together.
                        For k = pStart To pEnd
                            ' Example: tilt 0.5 against -0.5 puts the 0.5 row first, because the
                            ' larger value leads.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tilt > pData(j).tilt OrElse (pData(i).tilt = pData(j).tilt AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' propeller and buhinkokan sort descending, with teiban as the tie-break.
                    Case _COL_PROPERA
                        For k = pStart To pEnd
                            ' Example: a left propeller value of 1 against 0 on the right passes
                            ' the > test, so the left row is taken first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).propeller > pData(j).propeller OrElse (pData(i).propeller = pData(j).propeller AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_BUHINKOKAN
                        For k = pStart To pEnd
                            ' buhinkokan uses the same descending test as propeller.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).buhinkokan > pData(j).buhinkokan OrElse (pData(i).buhinkokan = pData(j).buhinkokan AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' The odds-support columns sort descending on their ninki...Odds field, with
                    ' teiban as the tie-break. Each column index maps to one field: the 1st, 2nd
                    ' or T value of the 2RT or 3RT set.
                    Case _COL_2RT_1CHAKU_SHIJIRITSU
                        For k = pStart To pEnd
                            ' Example: ninki1ValueOdds2RT 30.5 against 12.0 puts the 30.5 row
                            ' first. Rows with equal values are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninki1ValueOdds2RT > pData(j).ninki1ValueOdds2RT OrElse (pData(i).ninki1ValueOdds2RT = pData(j).ninki1ValueOdds2RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_2RT_2CHAKU_SHIJIRITSU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on ninki2ValueOdds2RT.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninki2ValueOdds2RT > pData(j).ninki2ValueOdds2RT OrElse (pData(i).ninki2ValueOdds2RT = pData(j).ninki2ValueOdds2RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_2RT_GOSEI_SHIJIRITSU, _COL_MARK_2RT_GOSEI_SHIJIRITSU
                        For k = pStart To pEnd
                            ' Both listed column indexes sort by ninkiTValueOdds2RT descending.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninkiTValueOdds2RT > pData(j).ninkiTValueOdds2RT OrElse (pData(i).ninkiTValueOdds2RT = pData(j).ninkiTValueOdds2RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_3RT_1CHAKU_SHIJIRITSU
                        For k = pStart To pEnd
                            ' This applies the descending test to ninki1ValueOdds3RT, the first of
                            ' the 3RT fields.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninki1ValueOdds3RT > pData(j).ninki1ValueOdds3RT OrElse (pData(i).ninki1ValueOdds3RT = pData(j).ninki1ValueOdds3RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_3RT_2CHAKU_SHIJIRITSU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on ninki2ValueOdds3RT.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninki2ValueOdds3RT > pData(j).ninki2ValueOdds3RT OrElse (pData(i).ninki2ValueOdds3RT = pData(j).ninki2ValueOdds3RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_3RT_3CHAKU_SHIJIRITSU
                        For k = pStart To pEnd
                            ' This uses the same descending test, on ninki3ValueOdds3RT. The 2RT
                            ' set has no matching third field.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninki3ValueOdds3RT > pData(j).ninki3ValueOdds3RT OrElse (pData(i).ninki3ValueOdds3RT = pData(j).ninki3ValueOdds3RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_3RT_GOSEI_SHIJIRITSU, _COL_MARK_3RT_GOSEI_SHIJIRITSU
                        For k = pStart To pEnd
                            ' Both listed column indexes sort by ninkiTValueOdds3RT descending.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).ninkiTValueOdds3RT > pData(j).ninkiTValueOdds3RT OrElse (pData(i).ninkiTValueOdds3RT = pData(j).ninkiTValueOdds3RT AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_MARK_TENJI_START
                        For k = pStart To pEnd
                            ' This test matches the one under _COL_TENJI_START, so the mark column
                            ' and the plain column give the same order. The two conditions have to
                            ' be changed together.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiStartJyuni < pData(j).tenjiStartJyuni OrElse (pData(i).tenjiStartJyuni = pData(j).tenjiStartJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_MARK_TENJI_TIME
                        For k = pStart To pEnd
                            ' This test matches the one under _COL_TENJI_TIME.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiTimeJyuni < pData(j).tenjiTimeJyuni OrElse (pData(i).tenjiTimeJyuni = pData(j).tenjiTimeJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' tenjiShuKaiJyuni sorts ascending, with teiban as the tie-break.
                    Case _COL_MARK_TENJI_SHUKAI_TIME
                        For k = pStart To pEnd
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiShuKaiJyuni < pData(j).tenjiShuKaiJyuni OrElse (pData(i).tenjiShuKaiJyuni = pData(j).tenjiShuKaiJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_MARK_TENJI_MAWARIASHI_TIME
                        For k = pStart To pEnd
                            ' This test matches the one under _COL_TENJI_MAWARIASHI_TIME.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiMawariashiJyuni < pData(j).tenjiMawariashiJyuni OrElse (pData(i).tenjiMawariashiJyuni = pData(j).tenjiMawariashiJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_MARK_TENJI_CHOKUSEN_TIME
                        For k = pStart To pEnd
                            ' This test matches the one under _COL_TENJI_CHOKUSEN_TIME.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).tenjiChokusenJyuni < pData(j).tenjiChokusenJyuni OrElse (pData(i).tenjiChokusenJyuni = pData(j).tenjiChokusenJyuni AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' This reads originalIndex(1). For each custom index column, every row's
                    ' originalIndex must be an array whose upper bound is at least the subscript
                    ' used here. Otherwise the comparison throws and the sort stops with pData
                    ' partly reordered.
                    Case _COL_ORIGINAL_SHISU1
                        For k = pStart To pEnd
                            ' Example: originalIndex(1) 80 against 75 puts the 80 row first. The
                            ' subscript written here has to match the column, so a new custom
                            ' index column needs both its own Case and its own subscript.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).originalIndex(1) > pData(j).originalIndex(1) OrElse (pData(i).originalIndex(1) = pData(j).originalIndex(1) AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_ORIGINAL_SHISU2
                        For k = pStart To pEnd
                            ' This uses the same test with subscript 2.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).originalIndex(2) > pData(j).originalIndex(2) OrElse (pData(i).originalIndex(2) = pData(j).originalIndex(2) AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    Case _COL_ORIGINAL_SHISU3
                        For k = pStart To pEnd
                            ' This uses the same test with subscript 3.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).originalIndex(3) > pData(j).originalIndex(3) OrElse (pData(i).originalIndex(3) = pData(j).originalIndex(3) AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' kekkaSeiseki sorts ascending, with teiban as the tie-break.
                    Case _COL_RESULT_CHAKUJYUN
                        For k = pStart To pEnd
                            ' Example: kekkaSeiseki 1 against 4 puts the 1 row first. Equal values
                            ' are ordered by teiban.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kekkaSeiseki < pData(j).kekkaSeiseki OrElse (pData(i).kekkaSeiseki = pData(j).kekkaSeiseki AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' kekkaStart sorts ascending, with teiban as the tie-break.
                    Case _COL_RESULT_START
                        For k = pStart To pEnd
                            ' Example: kekkaStart 2 in the right run against 5 in the left run
                            ' fails the left test, so the 2 row is written first.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kekkaStart < pData(j).kekkaStart OrElse (pData(i).kekkaStart = pData(j).kekkaStart AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' kekkaKimarite sorts descending, unlike the other result columns, with teiban
                    ' as the tie-break.
                    Case _COL_RESULT_KIMARITE
                        For k = pStart To pEnd
                            ' Example: kekkaKimarite 3 against 1 puts the 3 row first, because
                            ' this result column uses > where its neighbours use <.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso (pData(i).kekkaKimarite > pData(j).kekkaKimarite OrElse (pData(i).kekkaKimarite = pData(j).kekkaKimarite AndAlso pData(i).teiban < pData(j).teiban))) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                    ' Any column index not listed above sorts by teiban only, so an unknown
                    ' pColIndex still produces a complete, ordered merge rather than leaving the
                    ' range unsorted.
                    Case Else
                        For k = pStart To pEnd
                            ' Because this branch always emits every row, the copy-back below runs
                            ' the same way for a listed or an unlisted column index.
                            If j = (pEnd + 1) OrElse (i < middle + 1 AndAlso pData(i).teiban < pData(j).teiban) Then
                                pTmp(k) = pData(i)
                                i = i + 1
                            Else
                                pTmp(k) = pData(j)
                                j = j + 1
                            End If
                        Next k
                End Select

                ' The merged rows must be back in pData before this call returns. The caller's
                ' merge reads both of its halves from pData, and the caller writes the same pTmp
                ' slice afterwards.
                For i = pStart To pEnd
                    ' Only pStart..pEnd is copied back, so rows outside the range keep their
                    ' places. After the top-level call for 0..5 returns, pData(0..5) holds the
                    ' fully merged order.
                    pData(i) = pTmp(i)
                Next i
            End If

        Catch ex As Exception
            ' Every active recursion level has this handler, so one failure deep in the sort
            ' reaches ExceptionProcess once per level on the call stack before it leaves the
            ' outermost call.
            ErrorModule.ExceptionProcess(ex)
            ' A bare Throw rethrows the same exception with its original stack trace, so the
            ' caller still sees the failure after it has been processed here.
            Throw
        End Try
    End Sub


End Class
