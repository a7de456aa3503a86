' Turns race odds into per-boat popularity scores and boat orderings, manages a shared Edge
' WebDriver session, and copies per-boat exhibition figures scraped from a web page into the
' ShussoHyo table. NinkiValueCalc reads fixed-width odds strings and fills score fields of the
' caller's entry array. The Get*ShisuJyun functions build digit strings of boat numbers by walking
' odds records in the order GetOddsInfo returns them. GetKyoteiBiyori needs DriverInit first and
' reuses the module-level _Driver and _DriverWait. It writes to the database under a named mutex,
' and DriverEnd tears the browser down.
Option Explicit On
Option Strict On

Imports System.Text
Imports BoatRaceCom

Partial Module DBAccess

    ''' <summary>
    ''' リスト集計（Webの'公式サイト'からオッズ情報を取得）でNinki１,2,T(2連)、Ninki１，２，３，T（3連）オッズ値を求める
    ''' </summary>
    ''' <param name="pKaisaibi">開催日付 (yyyyMMdd)</param>
    ''' <param name="pKaijyoNo">開催場№　(01～)</param>
    ''' <param name="pRaceNo">レースNo (01～12)</param>
    ''' <param name="pShussoHyo">出走表　BoatRaceDataAccess.ShussoHyoStruct()</param>
    ''' <remarks></remarks>
    Private Sub NinkiValueCalc(ByVal pKaisaibi As String,
                               ByVal pKaijyoNo As String,
                               ByVal pRaceNo As String,
                               ByVal pShussoHyo() As BoatRaceDataAccess.ShussoHyoStruct)
        ' For each boat number, totals 75 divided by the odds of every combination that has that
        ' boat in a given place. It does this separately for two-place (exacta) and three-place
        ' (trifecta) odds. It then stores the totals and their weighted blends into pShussoHyo.
        ' The array is passed ByVal, but its elements are still changed in the caller's array,
        ' because arrays are reference types.
        Try
            Dim kaime As String = ""
            Dim pos As Integer
            Dim target As Integer

            Dim oddsMoji2Rentan As String = ""
            Dim oddsMoji3Rentan As String = ""
            Dim oddsValue As Decimal
            Dim ix As Integer
            Dim iy As Integer
            Dim iz As Integer
            ' Indexed by boat number starting at 1, so element 0 is never used.
            Dim ninki1And3RentanValue(9) As Decimal
            Dim ninki2And3RentanValue(9) As Decimal
            Dim ninki3And3RentanValue(9) As Decimal
            Dim ninki1And2RentanValue(9) As Decimal
            Dim ninki2And2RentanValue(9) As Decimal

            For ix = 1 To 9
                ninki1And3RentanValue(ix) = 0
                ninki2And3RentanValue(ix) = 0
                ninki3And3RentanValue(ix) = 0
                ninki1And2RentanValue(ix) = 0
                ninki2And2RentanValue(ix) = 0
            Next

            '2連単オッズ情報を取得
            oddsMoji2Rentan = GetOddsMoji(pKaisaibi, pKaijyoNo, pRaceNo, 3)

            '3連単オッズ情報を取得
            oddsMoji3Rentan = GetOddsMoji(pKaisaibi, pKaijyoNo, pRaceNo, 6)

            ' Outer index is the boat in first place and inner index is the boat in second place.
            ' A boat can't take both places, so pairs with ix = iy are skipped.
            Dim jj As Integer = AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu()
            For ix = 1 To jj
                Dim ninkiPos As Integer = AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu()
                For iy = 1 To ninkiPos
                    If ix <> iy Then
                        pos = AppProgramAdmin.BoatRaceInfo.Get2RTPos(ix, iy)
                        ' Each combination's odds take a 5-character field in the odds string,
                        ' found by its slot number. For example, pos 3 gives target 11, so
                        ' characters 11 to 15 are read.
                        target = (pos - 1) * 5 + 1
                        kaime = Mid(oddsMoji2Rentan, target, 5)
                        If IsNumeric(kaime) Then
                            ' The field holds the odds times ten. For example, "00125" becomes
                            ' 12.5. Blank or non-numeric fields are skipped, and zero odds are
                            ' skipped so the division can't fail.
                            oddsValue = CDec(kaime) / 10
                            If oddsValue <> 0 Then
                                ' The same amount goes to the first-place boat's total and the
                                ' second-place boat's total. For example, odds 12.5 add 75 / 12.5
                                ' = 6 to both.
                                ninki1And2RentanValue(ix) = ninki1And2RentanValue(ix) + (75 / oddsValue)
                                ninki2And2RentanValue(iy) = ninki2And2RentanValue(iy) + (75 / oddsValue)
                            End If
                        End If
                    End If
                Next
            Next

            ' Same walk over every ordered triple of distinct boats, using the trifecta string and
            ' its slot numbers.
            Dim xj As Integer = AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu()
            For ix = 1 To xj
                Dim yj As Integer = AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu()
                For iy = 1 To yj
                    If ix <> iy Then
                        Dim zj As Integer = AppProgramAdmin.BoatRaceInfo.GetMaxKyosoSu()
                        For iz = 1 To zj
                            If (ix <> iz) And (iy <> iz) Then
                                pos = AppProgramAdmin.BoatRaceInfo.Get3RTPos(ix, iy, iz)
                                target = (pos - 1) * 5 + 1
                                kaime = Mid(oddsMoji3Rentan, target, 5)
                                If IsNumeric(kaime) Then
                                    oddsValue = CDec(kaime) / 10
                                    If oddsValue <> 0 Then
                                        ' One combination adds the same 75/odds to three totals:
                                        ' first place for ix, second for iy and third for iz.
                                        ninki1And3RentanValue(ix) = ninki1And3RentanValue(ix) + (75 / oddsValue)
                                        ninki2And3RentanValue(iy) = ninki2And3RentanValue(iy) + (75 / oddsValue)
                                        ninki3And3RentanValue(iz) = ninki3And3RentanValue(iz) + (75 / oddsValue)
                                    End If

                                End If
                            End If
                        Next
                    End If
                Next
            Next

            '2連系ナンバースコアーエリアの値をセット
            For ix = 1 To UBound(pShussoHyo, 1)
                ' Entry ix gets the totals for boat number ix, so the entry array must be indexed
                ' by boat number.
                pShussoHyo(ix).ninki1ValueOdds2RT = ninki1And2RentanValue(ix)
                pShussoHyo(ix).ninki2ValueOdds2RT = ninki2And2RentanValue(ix)
                ' Blended two-place score weighs the first-place total 0.6 and the second-place
                ' total 0.4. For example, 40 and 20 give 24 + 8 = 32.
                pShussoHyo(ix).ninkiTValueOdds2RT = (pShussoHyo(ix).ninki1ValueOdds2RT * 0.6D) + (pShussoHyo(ix).ninki2ValueOdds2RT * 0.4D)
                pShussoHyo(ix).ninki1ValueOdds3RT = ninki1And3RentanValue(ix)
                pShussoHyo(ix).ninki2ValueOdds3RT = ninki2And3RentanValue(ix)
                pShussoHyo(ix).ninki3ValueOdds3RT = ninki3And3RentanValue(ix)
                ' Blended three-place score uses weights 0.55, 0.35 and 0.1, which add up to 1.
                pShussoHyo(ix).ninkiTValueOdds3RT = (pShussoHyo(ix).ninki1ValueOdds3RT * 0.55D) + (pShussoHyo(ix).ninki2ValueOdds3RT * 0.35D) + (pShussoHyo(ix).ninki3ValueOdds3RT * 0.1D)
            Next

        Catch ex As Exception
            ' Rethrows with the original stack trace, so the caller handles any failure.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns boat numbers in the order they first appear as the leading digit of the records from
    ''' GetOddsInfo(…, 3, 3). Boats that never lead any record are left out. For example, records
    ''' "3-1", "3-2", "1-3" give "31".
    ''' </summary>
    Public Function GetD2ShisuJyun(ByVal pKaisaibi As String,
                            ByVal pKaijyoNo As String,
                            ByVal pRaceNo As String) As String
        Dim d2ShisuJyun As String = ""
        Try
            ' Records are read from index 1 upward, so index 0 is ignored. An array with only
            ' index 0 gives an empty result.
            Dim oddsInfo() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, _
                                                                   3, 3)
            Dim sb As New StringBuilder(6)
            Dim Chk(6) As String
            Dim kaime As String
            Dim pos As Integer
            Dim ix As Integer

            For ix = 1 To UBound(Chk, 1)
                Chk(ix) = "0"
            Next

            For ix = 1 To UBound(oddsInfo, 1)
                kaime = Mid(oddsInfo(ix).kaime, 1, 1)
                ' The leading character must be a digit from 1 to 6. It is used directly as an
                ' index into Chk, which marks the boats already appended.
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                '処理終了の判定を追加する
                If Chk(1) = "1" AndAlso Chk(2) = "1" AndAlso Chk(3) = "1" AndAlso Chk(4) = "1" AndAlso Chk(5) = "1" AndAlso Chk(6) = "1" Then
                    ' Stops early once all six boats are placed. The result never has more than
                    ' six digits.
                    Exit For
                End If
            Next
            ' Can be shorter than six digits when the records run out before every boat has led
            ' one.
            d2ShisuJyun = sb.ToString()

        Catch ex As Exception
            Throw
        End Try
        Return d2ShisuJyun
    End Function

    ''' <summary>
    ''' Works the same way as GetD2ShisuJyun, but reads the records fetched with 6 as the fourth
    ''' argument (the same code used for the three-place odds string above).
    ''' </summary>
    Public Function GetD3ShisuJyun(ByVal pKaisaibi As String,
                            ByVal pKaijyoNo As String,
                            ByVal pRaceNo As String) As String
        Dim d3ShisuJyun As String = ""
        Try
            ' Only the first character of each record is read, so only the boat in the leading
            ' position adds to the order.
            Dim oddsInfo() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, _
                                                                   6, 3)
            Dim sb As New StringBuilder(6)
            Dim Chk(6) As String
            Dim kaime As String
            Dim pos As Integer
            Dim ix As Integer

            For ix = 1 To UBound(Chk, 1)
                Chk(ix) = "0"
            Next

            For ix = 1 To UBound(oddsInfo, 1)
                kaime = Mid(oddsInfo(ix).kaime, 1, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                '処理終了の判定を追加する
                If Chk(1) = "1" AndAlso Chk(2) = "1" AndAlso Chk(3) = "1" AndAlso Chk(4) = "1" AndAlso Chk(5) = "1" AndAlso Chk(6) = "1" Then
                    Exit For
                End If
            Next
            d3ShisuJyun = sb.ToString()

        Catch ex As Exception
            Throw
        End Try
        Return d3ShisuJyun
    End Function

    ''' <summary>
    ''' 2位拡張の算出
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <param name="pRaceNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetR2ShisuJyun(ByVal pKaisaibi As String,
                            ByVal pKaijyoNo As String,
                            ByVal pRaceNo As String) As String
        ' Like GetD2ShisuJyun, but also reads the character at position 3 of each record. A boat
        ' can therefore enter the order by appearing in either of the first two places, with the
        ' first digit checked before the second.
        Dim r2ShisuJyun As String = ""
        Try
            Dim oddsInfo() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, _
                                                                   3, 3)
            Dim sb As New StringBuilder(6)
            Dim Chk(6) As String
            Dim kaime As String
            Dim pos As Integer
            Dim ix As Integer

            For ix = 1 To UBound(Chk, 1)
                Chk(ix) = "0"
            Next

            ' Within one record the first digit is appended before the second. For example, "3-1"
            ' then "2-3" gives "312".
            For ix = 1 To UBound(oddsInfo, 1)
                kaime = Mid(oddsInfo(ix).kaime, 1, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                ' If a record has fewer than three characters, Mid returns "" and that digit is
                ' skipped.
                kaime = Mid(oddsInfo(ix).kaime, 3, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                '処理終了の判定を追加する
                If Chk(1) = "1" AndAlso Chk(2) = "1" AndAlso Chk(3) = "1" AndAlso Chk(4) = "1" AndAlso Chk(5) = "1" AndAlso Chk(6) = "1" Then
                    Exit For
                End If
            Next
            r2ShisuJyun = sb.ToString()

        Catch ex As Exception
            Throw
        End Try
        Return r2ShisuJyun
    End Function

    ''' <summary>
    ''' 3位拡張の算出
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <param name="pRaceNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetR3ShisuJyun(ByVal pKaisaibi As String,
                            ByVal pKaijyoNo As String,
                            ByVal pRaceNo As String) As String
        Dim r3ShisuJyun As String = ""
        Try
            ' Reads the records fetched with 6 as the fourth argument and checks positions 1, 3
            ' and 5 of each. Any of the three places can add a new boat, in that order within a
            ' record.
            Dim oddsInfo() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, _
                                                                   6, 3)
            Dim sb As New StringBuilder(6)
            Dim Chk(6) As String
            Dim kaime As String
            Dim pos As Integer
            Dim ix As Integer

            For ix = 1 To UBound(Chk, 1)
                Chk(ix) = "0"
            Next

            For ix = 1 To UBound(oddsInfo, 1)
                kaime = Mid(oddsInfo(ix).kaime, 1, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                kaime = Mid(oddsInfo(ix).kaime, 3, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                ' For example, a record written "1-2-3" adds 1, then 2, then 3 if none of them has
                ' been seen yet.
                kaime = Mid(oddsInfo(ix).kaime, 5, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                '処理終了の判定を追加する
                If Chk(1) = "1" AndAlso Chk(2) = "1" AndAlso Chk(3) = "1" AndAlso Chk(4) = "1" AndAlso Chk(5) = "1" AndAlso Chk(6) = "1" Then
                    Exit For
                End If
            Next
            r3ShisuJyun = sb.ToString()

        Catch ex As Exception
            Throw
        End Try
        Return r3ShisuJyun
    End Function

    ''' <summary>
    ''' N2位拡張　正N2位において'予想ではなく'確定オッズ値を採用してN2位拡張を算出する。
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <param name="pRaceNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetN2ShisuJyun(ByVal pKaisaibi As String,
                            ByVal pKaijyoNo As String,
                            ByVal pRaceNo As String) As String
        Dim n2ShisuJyun As String = ""
        Try
            ' Builds an order from the first record's boats, then adds only the second-place boats
            ' of later records whose first-place boat equals the first record's leader.
            Dim oddsInfo() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, _
                                                                   3, 3)
            ' With no records past index 0, nothing is built and "" is returned.
            If UBound(oddsInfo, 1) <> 0 Then
                Dim sb As New StringBuilder(6)
                Dim Chk(6) As String
                Dim kaime As String
                Dim first As String
                Dim pos As Integer
                Dim ix As Integer

                For ix = 1 To UBound(Chk, 1)
                    Chk(ix) = "0"
                Next

                ' Both digits of the first record are appended unconditionally, because Chk is
                ' still all zero at that point.
                kaime = Mid(oddsInfo(1).kaime, 1, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If
                ' Holds the first record's leading digit. It is compared with later records to
                ' pick which ones may add second-place boats.
                first = kaime

                '2位の組番に最も支持されている番号（一応は、一番目の番号ということになる）を2位へ拡張する。
                kaime = Mid(oddsInfo(1).kaime, 3, 1)
                If (kaime <> "") Then
                    pos = CInt(kaime)
                    If Chk(pos) = "0" Then
                        sb.Append(kaime)
                        Chk(pos) = "1"
                    End If
                End If

                '上記で拡張されず残った位置を抽出し2位拡張する。
                For ix = 2 To UBound(oddsInfo, 1)
                    ' Records led by any other boat add nothing. For example, with first record
                    ' "2-4", a later "2-1" adds 1, but "3-1" is ignored.
                    kaime = Mid(oddsInfo(ix).kaime, 1, 1)
                    If (kaime = first) Then
                        kaime = Mid(oddsInfo(ix).kaime, 3, 1)
                        If (kaime <> "") Then
                            pos = CInt(kaime)
                            If Chk(pos) = "0" Then
                                sb.Append(kaime)
                                Chk(pos) = "1"
                            End If
                        End If
                    End If

                    '処理終了の判定を追加する
                    If Chk(1) = "1" AndAlso Chk(2) = "1" AndAlso Chk(3) = "1" AndAlso Chk(4) = "1" AndAlso Chk(5) = "1" AndAlso Chk(6) = "1" Then
                        Exit For
                    End If
                Next
                ' Result is the leader followed by its second-place partners in record order.
                ' Boats never paired behind the leader are left out.
                n2ShisuJyun = sb.ToString()
            End If

        Catch ex As Exception
            Throw
        End Try
        Return n2ShisuJyun
    End Function

    ''' <summary>
    ''' Creates the Edge driver only when none exists. On failure it disposes the half-built driver
    ''' and calls itself again. With _ErrTryCount reset to 0 on entry, the fourth consecutive
    ''' failure rethrows, so there are four attempts in all. The exception from the last attempt
    ''' passes out through each enclosing Catch.
    ''' </summary>
    Public Sub DriverInit()
        Try
            If IsNothing(_Driver) Then
                _Service = OpenQA.Selenium.Edge.EdgeDriverService.CreateDefaultService
                _Service.HideCommandPromptWindow = True
                Dim Options As OpenQA.Selenium.Edge.EdgeOptions = New OpenQA.Selenium.Edge.EdgeOptions
                ' Runs headless only when _Debug is 0. Any other value shows the browser window.
                If _Debug = 0 Then
                    Options.AddArgument("--headless")
                End If
                Options.AddArgument("no-sandbox")
                Options.AddArgument("--no-proxy-server")
                _Driver = New OpenQA.Selenium.Edge.EdgeDriver(_Service, Options)
                ' Every _DriverWait.Until in this module gives up after 5 seconds and throws a
                ' timeout exception.
                _DriverWait = New OpenQA.Selenium.Support.UI.WebDriverWait(_Driver, New TimeSpan(0, 0, 5))
                _ErrTryCount = 0
            Else
                If Not _Driver.Url = "" Then
                End If
                ' The retry counter resets on success, after the final failure, and on a call that finds a driver already present.
                _ErrTryCount = 0
            End If

        Catch ex As Exception
            ' Quit or Dispose can fail on a driver that is only partly started. Those errors are
            ' swallowed so the retry still runs.
            If Not IsNothing(_Driver) Then
                Try
                    _Driver.Quit()
                    _Driver.Dispose()
                Catch
                End Try
            End If
            _Driver = Nothing
            _ErrTryCount = _ErrTryCount + 1
            ' The retry is a recursive call made inside this Catch, so each attempt adds a stack
            ' frame until one succeeds or the limit is passed.
            If _ErrTryCount <= 3 Then
                DriverInit()
            Else
                _ErrTryCount = 0
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes every browser window, then quits and disposes the driver. Any error is swallowed.
    ''' Finally always clears _Driver, so the next DriverInit starts a new browser.
    ''' </summary>
    Public Sub DriverEnd()
        Try
            If Not IsNothing(_Driver) Then
                ' Switching to each handle first makes Close act on that window rather than only
                ' on the current one.
                For Each DriverHandle As String In _Driver.WindowHandles
                    _Driver.SwitchTo.Window(DriverHandle)
                    _Driver.Close()
                Next
                _Driver.Quit()
                _Driver.Dispose()
            End If
        Catch ex As Exception
        Finally
            _Driver = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Waits pTime seconds without freezing the UI. The check runs every 100 ms, so the real wait
    ''' can run up to about 100 ms past the target.
    ''' </summary>
    Public Sub WaitTime(ByVal pTime As Double)
        Dim target As DateTime = DateAdd(DateInterval.Second, pTime, Now)
        While True
            '他のスレッドに処理を渡す（単独の場合は常に処理復帰されるためCPUを占領する）
            System.Windows.Forms.Application.DoEvents()
            ''CPU負荷軽減
            System.Threading.Thread.Sleep(100)
            ' Exits only once the current time is strictly past the target. A zero or negative
            ' pTime still waits one 100 ms cycle.
            If target < Now Then
                Return
            End If
        End While
    End Sub

    ''' <summary>
    ''' 'ボートレース会場・開催日付・レースNo.から競艇日和サイトの選手情報の各情報を取得する
    ''' </summary>
    ''' <param name="pKaisaibi">開催日付</param>
    ''' <param name="pKaijyoNo">開催場№</param>
    ''' <param name="pRaceNo">レースNo</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Public Sub GetKyoteiBiyori(ByVal pKaisaibi As String,
                               ByVal pKaijyoNo As String,
                               ByVal pRaceNo As String)
        ' Loads one race page in the shared driver and reads three rows of per-boat values from
        ' the page source with regular expressions. It then writes them to ShussoHyo, keyed by
        ' boat number. Errors are not rethrown: they show a message box, and the caller continues
        ' as if the call succeeded.
        Try
            Dim bodyElement As OpenQA.Selenium.IWebElement
            ' Sized 7 and indexed 1 to 6 by page column, not by boat number. A row whose regex
            ' fails leaves "" values, which are still written to the table.
            Dim shukai() As String = New String(6) {}
            Dim mawari() As String = New String(6) {}
            Dim chokusen() As String = New String(6) {}

            For ix As Integer = 1 To 6
                shukai(ix) = ""
                mawari(ix) = ""
                chokusen(ix) = ""
            Next

            ' Makes sure _Driver and _DriverWait exist before navigation. If DriverInit still
            ' fails after its retries, the exception lands in this method's Catch.
            DriverInit()

            '詳細｜基本　選手情報へアクセス
            Dim defURL As String = Configuration.ConfigurationManager.AppSettings("KyoteiBiyoriUrl")
            ' CInt drops leading zeros from the race number, so "01" becomes "1" in the query. The
            ' venue number and date are added as passed.
            Dim url As String = defURL & pKaijyoNo & "&race_no=" & CInt(pRaceNo).ToString & "&hiduke=" & pKaisaibi & "&slider=4"
            _Driver.Navigate.GoToUrl(url)
            ' A fixed one-second pause comes before the readyState check. Each wait below can add
            ' up to 5 seconds more.
            WaitTime(1)

            _DriverWait.Until(Function(d) DirectCast(d, OpenQA.Selenium.IJavaScriptExecutor).ExecuteScript("return document.readyState").Equals("complete"))

            'document.body.innerHTML for Java Script
            _DriverWait.Until(Function(d)
                                  ' WebDriverWait ignores not-found exceptions by default.
                                  ' FindElement is therefore retried until the element appears or
                                  ' the 5-second timeout throws.
                                  bodyElement = d.FindElement(OpenQA.Selenium.By.XPath("/html/body/div[2]"))
                                  Return bodyElement IsNot Nothing
                              End Function)

            ' Matching is done on the full page source as rendered after scripts ran, not on the
            ' original response.
            Dim docHTML As String = _Driver.PageSource.ToString

            Dim reg As Text.RegularExpressions.Match
            Dim tei(6) As Integer
            '選手①～⑥を取得する場所　95行目～102行目
            '              <tr><th class="text_left">選手<br>情報</th>
            '<td width="14.5%" class="table_body_color_1"  style="font-size:85;">5号艇</td>
            '<td width="14.5%" class="table_body_color_2"  style="font-size:85;">1号艇</td>
            '<td width="14.5%" class="table_body_color_3"  style="font-size:85;">6号艇</td>
            '<td width="14.5%" class="table_body_color_4"  style="font-size:85;">4号艇</td>
            '<td width="14.5%" class="table_body_color_5"  style="font-size:85;">3号艇</td>
            '<td width="14.5%" class="table_body_color_6"  style="font-size:85;">2号艇</td></tr>
            '<tr></tr>      ここまで　と一致する場所を選別する
            Dim regExp_tei As New Text.RegularExpressions.Regex("<tr><th.*?>選手<br>情報</th>" _
                                                                & "<td.*?>(?<tei1>.*?)号艇</td>" _
                                                                & "<td.*?>(?<tei2>.*?)号艇</td>" _
                                                                & "<td.*?>(?<tei3>.*?)号艇</td>" _
                                                                & "<td.*?>(?<tei4>.*?)号艇</td>" _
                                                                & "<td.*?>(?<tei5>.*?)号艇</td>" _
                                                                & "<td.*?>(?<tei6>.*?)号艇</td></tr>",
                                                                Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' The header row gives the boat number shown in each column. tei(ix) maps column ix to
            ' a boat, so the later rows' column values go to the right boat. For example, if the
            ' first column reads "5号艇", shukai(1) is saved for boat 5.
            reg = regExp_tei.Match(docHTML)
            ' If the header row isn't found, nothing is written to the database.
            If reg.Success Then
                For ix As Integer = 1 To 6
                    tei(ix) = AppProgramAdmin.TypeChangeCom.str2Int(reg.Groups("tei" & ix).Value)
                Next

                '選手①～⑥の周回取得する場所
                'regExp_shukai
                '175行目～182行目
                '<tr><td>周回</td><td>2.30</td><td>4.17</td><td>2.31</td><td>2.31</td><td>2.40</td><td>6.12</td></tr>

                '上記の場所と一致する場所を選別する
                '<tr><td.*?>周回</td><td.*?>(?<shukai1>.*?)</td><td.*?>(?<shukai2>.*?)</td><td.*?>(?<shukai3>.*?)</td><td.*?>(?<shukai4>.*?)</td><td.*?>(?<shukai5>.*?)</td><td.*?>(?<shukai6>.*?)</td></tr>

                Dim regExp_shukai As New Text.RegularExpressions.Regex("<tr><td.*?>周回</td>" _
                                                                 & "<td.*?>(?<shukai1>.*?)</td>" _
                                                                 & "<td.*?>(?<shukai2>.*?)</td>" _
                                                                 & "<td.*?>(?<shukai3>.*?)</td>" _
                                                                 & "<td.*?>(?<shukai4>.*?)</td>" _
                                                                 & "<td.*?>(?<shukai5>.*?)</td>" _
                                                                 & "<td.*?>(?<shukai6>.*?)</td></tr>",
                                                                 Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Lazy .*? with Singleline lets each cell pattern span line breaks and attributes,
                ' while still stopping at the nearest closing tag.
                reg = regExp_shukai.Match(docHTML)
                If reg.Success Then
                    For ix As Integer = 1 To 6
                        shukai(ix) = reg.Groups("shukai" & ix).Value
                    Next
                End If

                'regExp_mawari()
                '183行目～190行目

                '上記の場所と一致する場所を選別する
                '<tr><td.*?>周り足</td><td.*?>(?<mawariashi1>.*?)</td><td.*?>(?<mawariashi2>.*?)</td><td.*?>(?<mawariashi3>.*?)</td><td.*?>(?<mawariashi4>.*?)</td><td.*?>(?<mawariashi5>.*?)</td><td.*?>(?<mawariashi6>.*?)</td></tr>

                Dim regExp_mawari As New Text.RegularExpressions.Regex("<tr><td.*?>周り足</td>" _
                                                                 & "<td.*?>(?<mawariashi1>.*?)</td>" _
                                                                 & "<td.*?>(?<mawariashi2>.*?)</td>" _
                                                                 & "<td.*?>(?<mawariashi3>.*?)</td>" _
                                                                 & "<td.*?>(?<mawariashi4>.*?)</td>" _
                                                                 & "<td.*?>(?<mawariashi5>.*?)</td>" _
                                                                 & "<td.*?>(?<mawariashi6>.*?)</td></tr>",
                                                                 Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)


                ' Same column order as the header row, so mawari(ix) belongs to boat tei(ix).
                reg = regExp_mawari.Match(docHTML)

                If reg.Success Then
                    For ix As Integer = 1 To 6
                        mawari(ix) = reg.Groups("mawariashi" & ix).Value
                    Next
                End If

                '選手①～⑥の直線を取得する場所
                'regExp_chokusen() 
                '191行目～198行目

                '上記の場所と一致する場所を選別する
                '<tr><td.*?>直線</td><td.*?>(?<chokusen1>.*?)</td><td.*?>(?<chokusen2>.*?)</td><td.*?>(?<chokusen3>.*?)</td><td.*?>(?<chokusen4>.*?)</td><td.*?>(?<chokusen5>.*?)</td><td.*?>(?<chokusen6>.*?)</td></tr>

                Dim regExp_chokusen As New Text.RegularExpressions.Regex("<tr><td.*?>直線</td>" _
                                                                 & "<td.*?>(?<chokusen1>.*?)</td>" _
                                                                 & "<td.*?>(?<chokusen2>.*?)</td>" _
                                                                 & "<td.*?>(?<chokusen3>.*?)</td>" _
                                                                 & "<td.*?>(?<chokusen4>.*?)</td>" _
                                                                 & "<td.*?>(?<chokusen5>.*?)</td>" _
                                                                 & "<td.*?>(?<chokusen6>.*?)</td></tr>",
                                                                 Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)


                ' Same column order as the header row, so chokusen(ix) belongs to boat tei(ix).
                reg = regExp_chokusen.Match(docHTML)

                If reg.Success Then
                    For ix As Integer = 1 To 6
                        chokusen(ix) = reg.Groups("chokusen" & ix).Value
                    Next
                End If

                '参照用　<tr><td>直線</td><td>3.11</td><td>4.31</td><td>5.11</td><td>4.71</td><td>5.79</td><td>7.01</td></tr>

                Using mu As New Threading.Mutex(False, AppProgramAdmin.APP_NAME & "UPDATE")
                    Try
                        ' A named system mutex makes updates from every process using the same
                        ' name take turns. Finally releases it only after WaitOne has returned
                        ' inside this Try.
                        mu.WaitOne()
                        ' All six row updates share one transaction, so either all of them are
                        ' committed or none are.
                        Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                            Using tran As SQLite.SQLiteTransaction = cn.BeginTransaction()
                                Try
                                    Dim sql As New StringBuilder("")
                                    For ix As Integer = 1 To 6
                                        ' Columns whose boat number is outside 1 to 6 are skipped.
                                        ' The others update the matching row for this date, venue,
                                        ' race and boat.
                                        If (tei(ix) < 1 OrElse tei(ix) > 6) Then Continue For
                                        sql.Clear()
                                        sql.Append("UPDATE ShussoHyo SET tenjiShukai=@tenjiShukai")
                                        sql.Append(",tenjiMawariashi=@tenjiMawariashi")
                                        sql.Append(",tenjiChokusen=@tenjiChokusen")
                                        sql.Append(" WHERE kaisaibi=@kaisaibi")
                                        sql.Append(" AND kaijyoNo=@kaijyoNo")
                                        sql.Append(" AND raceNo=@raceNo")
                                        sql.Append(" AND teiban=@teiban")
                                        Using cm As SQLite.SQLiteCommand = cn.CreateCommand()
                                            cm.CommandText = sql.ToString()
                                            cm.Parameters.AddWithValue("@tenjiShukai", shukai(ix))
                                            cm.Parameters.AddWithValue("@tenjiMawariashi", mawari(ix))
                                            cm.Parameters.AddWithValue("@tenjiChokusen", chokusen(ix))
                                            cm.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                            cm.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                            cm.Parameters.AddWithValue("@raceNo", pRaceNo)
                                            ' The boat number is sent as text, while the other
                                            ' keys are sent exactly as the caller passed them.
                                            cm.Parameters.AddWithValue("@teiban", tei(ix).ToString())
                                            cm.ExecuteNonQuery()
                                        End Using
                                    Next
                                    ' Commits only after every row's update has run. An UPDATE
                                    ' that matches no row still counts as success.
                                    tran.Commit()

                                Catch ex As Exception
                                    ' Any failed update undoes the earlier updates from this call,
                                    ' then rethrows to the outer handler.
                                    tran.Rollback()
                                    Throw
                                End Try
                            End Using
                        End Using
                    Catch ex As Exception
                        Throw

                    Finally
                        mu.ReleaseMutex()
                    End Try
                End Using
            End If

        Catch ex As Exception
            ' The only handling for every failure in this method, including driver start-up,
            ' timeouts and database errors.
            MessageBox.Show(ex.Message, AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

End Module
