' Refreshes the race card: the refresh button awaits SaishinUpdate, which starts three tasks,
' waits for all of them, and then reloads and redraws the card's data. The three tasks and all the
' later DB calls share the form fields _Kaisaibi, _KaijyoNo and _RaceNo, which must be set before
' a refresh. Task1Async and Task3Async each show a borderless progress window while a slow call
' runs. Task2Async shows a modal dialog. Task3Async does its work only when a registry setting
' allows it.
Option Explicit On
Option Strict On

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one race's values, mostly as strings. The deadline is kept both as a string and as a
    ''' DateTime. The kekka3 and kekka6 fields form two parallel groups of three.
    ''' </summary>
    Private Structure RaceInfoStruct
        Dim raceNo As String         'Ŕİ—ůŽÚ
        Dim raceName As String       ' ‘čźșルť
        Dim chushiFlg As String      'ç’†Ž~ƒtƒ‰ƒO
        Dim denwaShimekiri As String                      '“d˜bŹėß؎‚ƒXƒgƒŠƒ“ƒO
        Dim denwaShimekiriDateTime As DateTime            '“d˜bŹėß؎‚“úŽž
        Dim denwaShimekiriMoji As String                  '“d˜bŹėß؎‚•¶Žš
        Dim kekka3Kaime As String    '‰ń—˜30%Œˆ‰Ę
        Dim kekka3Haraimodoshi As String     '‰ń—˜30%”•әß
        Dim kekka3Ninki As String    '‰ń—˜30%җlŹé
        Dim kekka6Kaime As String    '‰ź—˜60%Œˆ‰Ę
        Dim kekka6Haraimodoshi As String     '‰ź—˜60%”•әß
        Dim kekka6Ninki As String    '‰ź—˜60%җlŹé
        Dim henkanMoji As String     '•Ô‹ąč•Ş—Þ•¶Žš
    End Structure

    ''' <summary>
    ''' SaishinUpdate catches and reports its own exceptions, so this Async Sub handler only awaits
    ''' it.
    ''' </summary>
    Private Async Sub BtnSaishin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaishin.Click

        Await SaishinUpdate()
    End Sub

    ''' <summary>
    ''' Starts with a 100 ms delay, so all three tasks are started before any of them shows a
    ''' window.
    ''' </summary>
    Private Async Function Task1Async() As Task

        Dim lblProgress As Label

        '’Ę’íƒIƒvƒVƒ‡ƒ“‚ŞON‚Ĺ‚ ‚éŹęŤ‡‚ÉŹă–ž
        Await Task.Delay(100)
        'Ś«‰ó’†
        Using progressForm As Form = New Form

            'ƒvƒƒpƒeƒB‚Ěڂą’è
            progressForm.StartPosition = FormStartPosition.CenterScreen
            progressForm.ShowIcon = False
            progressForm.ControlBox = False
            progressForm.MinimizeBox = False
            progressForm.MaximizeBox = False
            progressForm.FormBorderStyle = FormBorderStyle.None
            progressForm.ShowInTaskbar = False
            progressForm.Height = 100
            progressForm.Width = 350

            progressForm.BackgroundImageLayout = ImageLayout.Stretch
            progressForm.BackColor = Color.Black

            lblProgress = New Label
            lblProgress.BackColor = Color.Transparent
            lblProgress.ForeColor = Color.White
            progressForm.Controls.Add(lblProgress)
            lblProgress.Dock = DockStyle.Fill
            lblProgress.TextAlign = ContentAlignment.MiddleCenter
            lblProgress.Font = New Font("ＭＳ ゴシック", 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

            lblProgress.Text = "電話投票締切時刻の確認中・・・"

            ' Show(Me) makes the progress window owned by this form. Refresh paints the label
            ' right away, before control passes to the awaited call.
            progressForm.Show(Me)
            progressForm.Refresh()

            ' The window stays up until this call completes; leaving the Using block then disposes
            ' and closes it.
            Await GetData.UpdateDeadLineTimeKaijyo(_Kaisaibi, _KaijyoNo)

        End Using

    End Function

    Private Async Function Task2Async() As Task
        '<2>
        '’Z‚‚‚Ä‰ż‘ƒEƒFƒu‚©‚çŽć“ľ
        Await Task.Delay(100)
        ' ShowDialog does not return until the dialog is closed, so tsk2, and therefore the whole
        ' refresh, waits for the user.
        Using frmGetWebDataIndividual As New GetWebDataIndividualForm(_Kaisaibi, _KaijyoNo, _RaceNo)
            frmGetWebDataIndividual.ShowDialog()


        End Using
    End Function

    Private Async Function Task3Async() As Task
        ' A missing value reads as the default "0", so only an explicit "1" enables this step;
        ' otherwise the task completes at once with no window.
        Dim OriginalTenji As String = AppProgramAdmin.RegistryCom.GetCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "0")

        If OriginalTenji <> "1" Then
            Return
        End If
        Dim lblProgress As Label

        Await Task.Delay(100)
        Using progressForm As Form = New Form

            'ƒvƒƒpƒeƒB‚Ěڂą’è
            progressForm.StartPosition = FormStartPosition.CenterScreen
            progressForm.ShowIcon = False
            progressForm.ControlBox = False
            progressForm.MinimizeBox = False
            progressForm.MaximizeBox = False
            progressForm.FormBorderStyle = FormBorderStyle.None
            progressForm.ShowInTaskbar = False
            progressForm.Height = 100
            progressForm.Width = 300

            progressForm.BackgroundImageLayout = ImageLayout.Stretch
            progressForm.BackColor = Color.DarkGreen

            lblProgress = New Label
            lblProgress.BackColor = Color.Transparent
            lblProgress.ForeColor = Color.White
            progressForm.Controls.Add(lblProgress)
            lblProgress.Dock = DockStyle.Fill
            lblProgress.TextAlign = ContentAlignment.MiddleCenter
            lblProgress.Font = New Font("ＭＳ ゴシック", 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

            lblProgress.Text = "オリジナル展示取得中・・・"

            progressForm.Show(Me)
            progressForm.Refresh()

            '<3>
            'ƒIƒŠƒWƒiƒė“W¨‚ÉGetWebData
            Call DBAccess.GetKyoteiBiyori(_Kaisaibi, _KaijyoNo, _RaceNo)

        End Using

    End Function

    Private Async Function SaishinUpdate() As Task

        Try

            Dim tsk1 As Task = Task1Async()
            Dim tsk2 As Task = Task2Async()
            Dim tsk3 As Task = Task3Async()
            ' If any task faults, WhenAll rethrows here, and none of the reload steps below run.
            Await Task.WhenAll(tsk1, tsk2, tsk3)

            '<4>
            'Œł”z“–•\‚©‚çƒIƒbƒY‚É‚·‚é

            Dim i As Integer


            ' Fills _OddsMoji slots 1 through 7, one DB call each; slot 0 is not touched.
            For i = 1 To 7
                _OddsMoji(i) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, i)
            Next

            ' The entry table and ReadRaceInfo are loaded first, then CalcNoryokuShisuMaxMin runs,
            ' then SetShussoHyo runs for 1, 2 and 3 in that order.
            _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
            Call ReadRaceInfo()

            '<5>
            '‘δˆÁ’l‚©‚çڏo‘–•\‚Ö‚Ě”½‰f

            '‘δˆÁŹo‚Ż(Œł)
            Call CalcNoryokuShisuMaxMin()

            Dim horNum As Integer
            For horNum = 1 To 3
                SetShussoHyo(horNum)
            Next


            'ƒIƒbƒY
            Dim kachishiki As Integer = 0

            kachishiki = GetOddsKachishiki()


            ' The odds query takes the value from GetOddsKachishiki together with the current
            ' _OddsSort, and SetOdds then displays the result.
            _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, kachishiki, _OddsSort)

            SetOdds()

            '‰ń—˜Œˆ‰Ęæ“ľ
            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)

            ' _Kaime is replaced by the copy sorted by _KaimeSort, so KaimeSet and KaimeTotalSet
            ' work from the sorted list.
            _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

            KaimeSet()

            KaimeTotalSet()

            HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

        Catch ex As Exception
            ' After reporting, the function returns normally, so the caller sees no exception and
            ' the steps after the failure are skipped.
            ErrorModule.ExceptionProcess(ex)
            Exit Function
        End Try

    End Function

End Class
