' Reads a race's stored odds string from the SQLite RaceInfo table and extracts single odds values
' from it. GetOddsMoji selects the row by date, venue number and race number, then reads the
' "Odds<type>Saishin" column for the given bet type. GetOddsValue takes that string and the bet's
' boat numbers, asks BoatRaceInfo for the combination's 1-based slot, cuts a fixed-width field of
' GetMaxOddsKeta characters and divides it by ten. The module also holds Selenium driver state and
' several integer scoring tables.
Imports System.Data.SQLite
Imports OpenQA.Selenium.Support.UI
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium
Imports System.Text
Imports AppProgramAdmin

Partial Module DBAccess
    Private _Service As OpenQA.Selenium.Edge.EdgeDriverService
    Private _Driver As IWebDriver
    Private _DriverWait As WebDriverWait
    Private _ErrTryCount As Integer

    ''' <summary>
    ''' VB array bounds are upper bounds, so (9, 9) gives a 10 by 10 table indexed 0 to 9, and the
    ''' one-dimensional tables below hold one element more than their bound.
    ''' </summary>
    Private racer2RitsuTokuten(9, 9) As Integer
    Private moterBoatTokuten(9, 9) As Integer
    Private startTimingTokuten(7) As Integer
    Private flyingTokuten(2) As Integer
    Private lowTokuten(2) As Integer
    Private shikkakuTokuten(2) As Integer
    Private teibanYuriTokuten(23, 5) As Integer
    ''' <summary>
    ''' Three dimensions of 24 by 6 by 7 elements.
    ''' </summary>
    Private stShinnyuTokuten(23, 5, 6) As Integer
    Private originalTokuten(10) As Integer
    Private originalTokutenValue(10) As Integer

    '************************************************************************************
    '機能      : オッズ文字列を取得する
    '************************************************************************************
    Public Function GetOddsMoji(pKaisaibi As String,
                                pKaijyoNo As String,
                                pRaceNo As String,
                                pKachishiki As Integer) As String

        ' Empty string is the result unless exactly one matching row supplies a value.
        GetOddsMoji = ""

        Try
            Dim wSQL As New StringBuilder("")
            wSQL.Append("SELECT * from RaceInfo ")
            wSQL.Append("WHERE kaisaibi=@kaisaibi")
            wSQL.Append(" AND kaijyoNo=@kaijyoNo")
            wSQL.Append(" AND raceNo=@raceNo")
            ' Connection, adapter and table sit in Using blocks, so they are disposed even when
            ' Fill throws.
            Using wCon As SQLiteConnection = DBManager.GetConnectDB()
                Using wDA As New SQLiteDataAdapter(wSQL.ToString, wCon)
                    wDA.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    wDA.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                    wDA.SelectCommand.Parameters.AddWithValue("@raceNo", pRaceNo)
                    Using odsMst As New DataTable
                        wDA.Fill(odsMst)
                        ' Zero or duplicate rows for the same date, venue and race both yield "".
                        If odsMst.Rows.Count = 1 Then
                            ' The column name is built from the bet type, e.g. 3 reads
                            ' "Odds3Saishin"; a type with no such column makes this lookup throw,
                            ' and the Catch rethrows it.
                            GetOddsMoji = TypeChangeCom.DBNull2Str(odsMst.Rows(0)("Odds" & pKachishiki.ToString & "Saishin"))
                        Else
                            GetOddsMoji = ""
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try

    End Function

    '************************************************************************************
    '機能      : オッズ値を取得する
    '************************************************************************************
    Public Function GetOddsValue(pKachishiki As Integer, pKaime As String, pOddsMoji As String) As Decimal

        Dim idx As Integer
        Dim No1 As Integer
        Dim No2 As Integer
        Dim No3 As Integer
        Dim str As String

        Try
            ' Each bet combination occupies wKeta characters of the odds string, one after
            ' another.
            Dim wKeta As Integer = BoatRaceInfo.GetMaxOddsKeta
            ' Boat numbers are read from characters 1, 3 and 5 of pKaime, so one character
            ' separates them; a non-digit there makes CInt throw. A bet type outside 1 to 7
            ' matches no Case and the function returns the Decimal default 0.
            Select Case pKachishiki
                Case 1
                    '単勝
                    No1 = CInt(Mid(pKaime, 1, 1))
                    idx = No1
                    ' Worked example: with wKeta 5 and boat 3, pos = (3 - 1) * 5 + 1 = 11, so
                    ' characters 11 to 15 are read; if str2Int gives 125 the result is 12.5.
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 2
                    '複勝
                    No1 = Mid(pKaime, 1, 1)
                    idx = No1
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 3
                    '2連単
                    No1 = CInt(Mid(pKaime, 1, 1))
                    No2 = CInt(Mid(pKaime, 3, 1))
                    ' Get2RTPos turns the ordered pair into its slot number, which the same offset
                    ' formula turns into a character position.
                    idx = BoatRaceInfo.Get2RTPos(No1, No2)
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 4
                    '2連複
                    No1 = CInt(Mid(pKaime, 1, 1))
                    No2 = CInt(Mid(pKaime, 3, 1))
                    idx = BoatRaceInfo.Get2RFPos(No1, No2)
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 5
                    '拡連複
                    No1 = CInt(Mid(pKaime, 1, 1))
                    No2 = CInt(Mid(pKaime, 3, 1))
                    idx = BoatRaceInfo.GetKakuRFPos(No1, No2)
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 6
                    '3連単
                    No1 = CInt(Mid(pKaime, 1, 1))
                    No2 = CInt(Mid(pKaime, 3, 1))
                    No3 = CInt(Mid(pKaime, 5, 1))
                    idx = BoatRaceInfo.Get3RTPos(No1, No2, No3)
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
                Case 7
                    '3連複
                    No1 = CInt(Mid(pKaime, 1, 1))
                    No2 = CInt(Mid(pKaime, 3, 1))
                    No3 = CInt(Mid(pKaime, 5, 1))
                    idx = BoatRaceInfo.Get3RFPos(No1, No2, No3)
                    Dim pos As Integer = (idx - 1) * wKeta + 1
                    str = Mid(pOddsMoji, pos, wKeta)
                    GetOddsValue = TypeChangeCom.str2Int(str) / 10
            End Select

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Module-level value starting at 0, shared by every caller of the module.
    ''' </summary>
    Private _Debug As Integer = 0

End Module
