Imports System.Drawing

''' <summary>
''' 競艇情報クラス（場名・勝式名・艇の色、オッズ文字列の中の買目の位置など）
''' 買目の位置は、オッズ文字列（GetMaxOddsKeta 桁ずつ）の何番目の欄かを表す（1から）。
''' 並びは艇番の昇順：1-2,1-3…6-5／1=2…5=6／1-2-3…6-5-4／1=2=3…4=5=6
''' </summary>
Public Class BoatRaceInfo

    ''' <summary>
    ''' Every position function loops 1 To this value, which gives 30 ordered pairs, 15 pairs, 120
    ''' ordered triples and 20 triples for six boats; changing it shifts every position.
    ''' </summary>
    Private Const MAX_KYOSO_SU As Integer = 6      '1レースの艇数
    ''' <summary>
    ''' GetMaxOddsKeta returns this so callers can cut the odds string into fields of this width;
    ''' position p from the functions below names the p-th field.
    ''' </summary>
    Private Const MAX_ODDS_KETA As Integer = 5     'オッズ１欄の桁数（オッズ×10）
    ''' <summary>
    ''' GetHassoHHMM adds this to the telephone-betting deadline, so "1523" becomes "1525".
    ''' </summary>
    Private Const HASSO_FUN As Integer = 2         '電話投票締切から発走までの分数

    ''' <summary>
    ''' Slot 0 is blank so a venue number 1–24 indexes the array directly; GetKaijyoName rejects 0,
    ''' so the blank slot is never returned.
    ''' </summary>
    Private Shared ReadOnly _KaijyoName() As String = {"",
        "桐生", "戸田", "江戸川", "平和島", "多摩川", "浜名湖", "蒲郡", "常滑",
        "津", "三国", "びわこ", "住之江", "尼崎", "鳴門", "丸亀", "児島",
        "宮島", "徳山", "下関", "若松", "芦屋", "福岡", "唐津", "大村"}

    Private Shared ReadOnly _KachishikiMoji() As String = {"", "単勝", "複勝", "２連単", "２連複", "拡連複", "３連単", "３連複"}

    ' グレードコード 0:一般 1:SG 2:G1 3:G2 4:G3
    Private Shared ReadOnly _GradeName() As String = {"一般", "SG", "G1", "G2", "G3"}

    ' 順位の印（1位から4位、それ以外はなし）
    Private Shared ReadOnly _JyuniMark() As String = {"", "◎", "○", "▲", "△"}

    ''' <summary>
    ''' 背景色・文字色
    ''' </summary>
    Public Structure ColorInfoStruct
        Public bgColor As Color
        Public frColor As Color
    End Structure

    Public Shared Function GetMaxKyosoSu() As Integer
        Return MAX_KYOSO_SU
    End Function

    Public Shared Function GetMaxOddsKeta() As Integer
        Return MAX_ODDS_KETA
    End Function

    '=========================================================
    '２連単の位置（1-2 → 1 … 6-5 → 30）
    '=========================================================
    Public Shared Function Get2RTPos(pTeiban1 As Integer, pTeiban2 As Integer) As Integer
        ' Counts only valid ordered pairs, in the order the loops visit them and skipping equal
        ' boats; boat 1 gives five entries first, so 2-1 is position 6.
        Dim wPos As Integer = 0
        For i As Integer = 1 To MAX_KYOSO_SU
            For j As Integer = 1 To MAX_KYOSO_SU
                If i <> j Then
                    wPos += 1
                    If i = pTeiban1 AndAlso j = pTeiban2 Then Return wPos
                End If
            Next
        Next
        ' Reached for equal boats such as (3,3) or numbers outside 1–6; 0 is never a real position
        ' because counting starts at 1.
        Return 0
    End Function

    '=========================================================
    '２連複の位置（1=2 → 1 … 5=6 → 15）艇番の順は問わない
    '=========================================================
    Public Shared Function Get2RFPos(pTeiban1 As Integer, pTeiban2 As Integer) As Integer
        ' Putting the smaller boat first makes 3=1 and 1=3 land on the same slot.
        Dim wTeiban1 As Integer = Math.Min(pTeiban1, pTeiban2)
        Dim wTeiban2 As Integer = Math.Max(pTeiban1, pTeiban2)
        Dim wPos As Integer = 0
        For i As Integer = 1 To MAX_KYOSO_SU
            ' Starting j at i + 1 visits only pairs with i < j; boat 1 has five pairs, so 2=3 is
            ' position 6 and 5=6 is 15.
            For j As Integer = i + 1 To MAX_KYOSO_SU
                wPos += 1
                If i = wTeiban1 AndAlso j = wTeiban2 Then Return wPos
            Next
        Next
        Return 0
    End Function

    '=========================================================
    '拡連複の位置（２連複と同じ並び）
    '=========================================================
    Public Shared Function GetKakuRFPos(pTeiban1 As Integer, pTeiban2 As Integer) As Integer
        Return Get2RFPos(pTeiban1, pTeiban2)
    End Function

    '=========================================================
    '３連単の位置（1-2-3 → 1 … 6-5-4 → 120）
    '=========================================================
    Public Shared Function Get3RTPos(pTeiban1 As Integer, pTeiban2 As Integer, pTeiban3 As Integer) As Integer
        Dim wPos As Integer = 0
        For i As Integer = 1 To MAX_KYOSO_SU
            For j As Integer = 1 To MAX_KYOSO_SU
                For k As Integer = 1 To MAX_KYOSO_SU
                    ' Triples with a repeated boat are skipped, so each first boat holds 20
                    ' entries; 1-3-2 follows the four 1-2-k entries and is position 5, and 2-1-3
                    ' is 21.
                    If i <> j AndAlso i <> k AndAlso j <> k Then
                        wPos += 1
                        If i = pTeiban1 AndAlso j = pTeiban2 AndAlso k = pTeiban3 Then Return wPos
                    End If
                Next
            Next
        Next
        Return 0
    End Function

    '=========================================================
    '３連複の位置（1=2=3 → 1 … 4=5=6 → 20）艇番の順は問わない
    '=========================================================
    Public Shared Function Get3RFPos(pTeiban1 As Integer, pTeiban2 As Integer, pTeiban3 As Integer) As Integer
        Dim wTeiban() As Integer = {pTeiban1, pTeiban2, pTeiban3}
        ' Sorting a copy lets the boats come in any order; (5,1,3) becomes {1,3,5}.
        Array.Sort(wTeiban)
        Dim wPos As Integer = 0
        For i As Integer = 1 To MAX_KYOSO_SU
            For j As Integer = i + 1 To MAX_KYOSO_SU
                ' Only strictly increasing triples count; 1=3=5 comes after 1=2=3 through 1=2=6
                ' and 1=3=4, so it is position 6.
                For k As Integer = j + 1 To MAX_KYOSO_SU
                    wPos += 1
                    If i = wTeiban(0) AndAlso j = wTeiban(1) AndAlso k = wTeiban(2) Then Return wPos
                Next
            Next
        Next
        Return 0
    End Function

    '=========================================================
    '買目文字列（"3"、"1-2"、"1=2"、"1-2-3"、"1=2=3"）の位置。空は最後
    '=========================================================
    Friend Shared Function GetKaimePos(pKaime As String) As Integer
        ' Nothing is treated as empty, which falls through to Integer.MaxValue so blank entries
        ' sort after every real bet.
        Dim wKaime As String = If(pKaime, "")
        Select Case wKaime.Length
            Case 1
                ' A single character is the boat number itself, so "3" is position 3 for 単勝 and
                ' 複勝; a non-digit makes CInt throw InvalidCastException.
                Return CInt(wKaime)
            Case 3
                ' Only a "-" in the second character selects the ordered bet; any other separator,
                ' such as "=", is read as the unordered one.
                If Mid(wKaime, 2, 1) = "-" Then
                    Return Get2RTPos(CInt(Mid(wKaime, 1, 1)), CInt(Mid(wKaime, 3, 1)))
                End If
                Return Get2RFPos(CInt(Mid(wKaime, 1, 1)), CInt(Mid(wKaime, 3, 1)))
            Case 5
                If Mid(wKaime, 2, 1) = "-" Then
                    Return Get3RTPos(CInt(Mid(wKaime, 1, 1)), CInt(Mid(wKaime, 3, 1)), CInt(Mid(wKaime, 5, 1)))
                End If
                Return Get3RFPos(CInt(Mid(wKaime, 1, 1)), CInt(Mid(wKaime, 3, 1)), CInt(Mid(wKaime, 5, 1)))
        End Select
        ' Any length other than 1, 3 or 5 gives Integer.MaxValue rather than 0, so such entries
        ' sort last.
        Return Integer.MaxValue
    End Function

    Public Shared Function GetKachishikiMoji(pKachishiki As Integer) As String
        If pKachishiki < 1 OrElse pKachishiki > UBound(_KachishikiMoji) Then Return ""
        Return _KachishikiMoji(pKachishiki)
    End Function

    '=========================================================
    '場名（"01"～"24"）
    '=========================================================
    Public Shared Function GetKaijyoName(pKaijyoNo As String) As String
        Dim wNo As Integer
        ' TryParse accepts both "1" and "01" as venue 1; non-numeric text, 0, or 25 and above give
        ' "".
        If Not Integer.TryParse(pKaijyoNo, wNo) OrElse wNo < 1 OrElse wNo > UBound(_KaijyoName) Then Return ""
        Return _KaijyoName(wNo)
    End Function

    '=========================================================
    '画面タイトル用の場名（場名がすでに短いので場名と同じ）
    '=========================================================
    Public Shared Function GetKaijyoCompactName(pKaijyoNo As String) As String
        Return GetKaijyoName(pKaijyoNo)
    End Function

    '=========================================================
    '場のページ（公式サイトの場情報）
    '=========================================================
    Public Shared Function GetKaijyoHPurl(pKaijyoNo As String) As String
        ' The number is appended exactly as passed, with no padding or checks, so "1" and "01"
        ' produce different links.
        Return "https://www.boatrace.jp/owpc/pc/data/stadium?jcd=" & pKaijyoNo
    End Function

    Public Shared Function GetGradeName(pGrade As String) As String
        Dim wGrade As Integer
        ' Unlike the other lookups, 0 is a valid code here because slot 0 holds 一般.
        If Not Integer.TryParse(pGrade, wGrade) OrElse wGrade < 0 OrElse wGrade > UBound(_GradeName) Then Return ""
        Return _GradeName(wGrade)
    End Function

    '=========================================================
    '電話投票締切（HHMM）から発走予定（HHMM）。時刻でなければそのまま返す
    '=========================================================
    Public Shared Function GetHassoHHMM(pDenwaShimekiri As String) As String
        Dim wTime As DateTime
        ' The exact "HHmm" pattern needs four digits in 24-hour form; inputs such as "9:30", "" or
        ' Nothing fail and are returned unchanged.
        If Not DateTime.TryParseExact(pDenwaShimekiri, "HHmm", Nothing, Globalization.DateTimeStyles.None, wTime) Then
            Return pDenwaShimekiri
        End If
        ' The parsed value carries today's date, so adding minutes rolls past midnight: "2359"
        ' becomes "0001".
        Return wTime.AddMinutes(HASSO_FUN).ToString("HHmm")
    End Function

    Public Shared Function GetJyuniMark(pJyuni As Integer) As String
        If pJyuni < 1 OrElse pJyuni > UBound(_JyuniMark) Then Return ""
        Return _JyuniMark(pJyuni)
    End Function

    '=========================================================
    '性別 1:男 2:女
    '=========================================================
    Public Shared Function GetSexName(pSex As Integer) As String
        Select Case pSex
            Case 1
                Return "男"
            Case 2
                Return "女"
        End Select
        Return ""
    End Function

    '=========================================================
    '丸数字（1 → ①）
    '=========================================================
    Public Shared Function GetMaruNumber(pNo As Integer) As String
        If pNo < 1 OrElse pNo > 20 Then Return ""
        ' Circled digits ① to ⑳ are consecutive from U+2460, so 1 maps to U+2460 and 20 to U+2473;
        ' the range check keeps the result inside that run.
        Return ChrW(&H2460 + pNo - 1).ToString
    End Function

    '=========================================================
    '艇番の色 1:白 2:黒 3:赤 4:青 5:黄 6:緑
    '=========================================================
    Public Shared Function GetTeiBanColor(pTeiban As Integer) As ColorInfoStruct
        Select Case pTeiban
            Case 1
                Return NewColorInfo(Color.White, Color.Black)
            Case 2
                Return NewColorInfo(Color.Black, Color.White)
            Case 3
                Return NewColorInfo(Color.Red, Color.White)
            Case 4
                Return NewColorInfo(Color.Blue, Color.White)
            Case 5
                Return NewColorInfo(Color.Yellow, Color.Black)
            Case 6
                Return NewColorInfo(Color.Green, Color.White)
        End Select
        Return NewColorInfo(Color.White, Color.Black)
    End Function

    '=========================================================
    '級別の色（A1、A2、B1、B2）
    '=========================================================
    Public Shared Function GetKyubetsuColor(pKyubetsu As String) As ColorInfoStruct
        ' Matching is exact and case-sensitive, so "a1" or "A1 " falls through to the default
        ' white and black.
        Select Case pKyubetsu
            Case "A1"
                Return NewColorInfo(Color.Red, Color.White)
            Case "A2"
                Return NewColorInfo(Color.Orange, Color.Black)
            Case "B1"
                Return NewColorInfo(Color.RoyalBlue, Color.White)
            Case "B2"
                Return NewColorInfo(Color.Gray, Color.White)
        End Select
        Return NewColorInfo(Color.White, Color.Black)
    End Function

    Private Shared Function NewColorInfo(pBgColor As Color, pFrColor As Color) As ColorInfoStruct
        Dim wColorInfo As ColorInfoStruct
        wColorInfo.bgColor = pBgColor
        wColorInfo.frColor = pFrColor
        Return wColorInfo
    End Function

End Class
