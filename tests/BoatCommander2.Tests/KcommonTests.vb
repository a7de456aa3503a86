Imports System.Text
Imports Microsoft.Win32
Imports Xunit
Imports Kcommon

''' <summary>Kcommon の変換・レジストリ・日付の規則（各ジョブが頼るもの）</summary>
Public Class KcommonTests

    <Fact>
    Public Sub Str2NumTreatsEmptyAndNonNumericAsZero()
        ' Leading zeros are accepted, and empty or non-numeric text yields 0 instead of an
        ' exception.
        Assert.Equal(123, TypeChangeCom.str2Int("0123"))
        Assert.Equal(0, TypeChangeCom.str2Int(""))
        Assert.Equal(0, TypeChangeCom.str2Int("ab"))
        Assert.Equal(-0.5D, TypeChangeCom.str2Dec("-0.5"))
        Assert.Equal(0.05D, TypeChangeCom.str2Dec("0" & ".05"))
        ' str2Dec handles a sign and a fraction, and, like str2Int, falls back to 0 for empty or
        ' non-numeric input.
        Assert.Equal(0D, TypeChangeCom.str2Dec(""))
        Assert.Equal(0D, TypeChangeCom.str2Dec("x"))
    End Sub

    <Fact>
    Public Sub DBNullGivesEmptyOrZeroAndValuesConvert()
        Assert.Equal("", TypeChangeCom.DBNull2Str(DBNull.Value))
        ' The string is returned untrimmed; the leading space of " 1" survives.
        Assert.Equal(" 1", TypeChangeCom.DBNull2Str(" 1"))
        Assert.Equal(0, TypeChangeCom.DBNull2Int(DBNull.Value))
        ' Long and numeric-string values convert as well, and DBNull2Dec returns 0 for "-" instead
        ' of failing.
        Assert.Equal(3, TypeChangeCom.DBNull2Int(3L))
        Assert.Equal(1, TypeChangeCom.DBNull2Int("1"))
        Assert.Equal(0D, TypeChangeCom.DBNull2Dec(DBNull.Value))
        Assert.Equal(6.55D, TypeChangeCom.DBNull2Dec(6.55R))
        Assert.Equal(0D, TypeChangeCom.DBNull2Dec("-"))
    End Sub

    <Fact>
    Public Sub ByteSliceCountsShiftJisBytesFromOne()
        ' 漢字氏名 16 バイト（全角 8 文字）の後、17 バイト目から半角カナ 15 バイト、32 バイト目から勝率 4 桁、空白 3 桁
        Dim naiyo As String = "山田　太郎　　　" & "ﾔﾏﾀﾞ ﾀﾛｳ".PadRight(15) & "0655" & "   "
        ' In shift-jis the eight full-width characters take 2 bytes each and the half-width kana 1
        ' byte each: 16 + 15 + 4 + 3 = 38.
        Dim data() As Byte = Encoding.GetEncoding("shift-jis").GetBytes(naiyo)
        Assert.Equal(38, data.Length)
        ' Positions count from 1: bytes 1 to 16 are the name, 17 to 31 the kana, 32 to 35 the rate
        ' and 36 to 38 blanks.
        Assert.Equal("山田　太郎　　　", TypeChangeCom.byte2str(data, 1, 16))
        Assert.Equal("ﾔﾏﾀﾞ ﾀﾛｳ".PadRight(15), TypeChangeCom.byte2str(data, 17, 15))
        Assert.Equal(655, TypeChangeCom.byte2Int(data, 32, 4))
        ' A field of blanks reads as 0, and a start far past the 38-byte array returns "" instead
        ' of throwing.
        Assert.Equal(0, TypeChangeCom.byte2Int(data, 36, 3))
        Assert.Equal("", TypeChangeCom.byte2str(data, 407, 6))
    End Sub

    <Fact>
    Public Sub RegistryRoundTripAndDefaultForMissing()
        ' Finally deletes the Software\BC2KcommonTest tree under the current user, so no value
        ' survives the test. The False argument suppresses the error when the key is absent.
        Const company As String = "BC2KcommonTest"
        Dim reg As New RegistryCom(company, "TestApp")
        Try
            ' A value that does not exist yet returns the supplied default.
            Assert.Equal("99999999", reg.GetCurrentUserRegistry("Settings\IndexNumber", "Value1", "99999999"))
            reg.SaveCurrentUserRegistry("Settings\IndexNumber", "Value1", "1.5")
            Assert.Equal("1.5", reg.GetCurrentUserRegistry("Settings\IndexNumber", "Value1", "0"))
            Assert.Equal("0", reg.GetCurrentUserRegistry("Settings\IndexNumber", "Value2", "0"))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("Software\" & company, False)
        End Try
    End Sub

    <Fact>
    Public Sub DateStepCrossesMonthEnd()
        Dim dtc As New DateTimeCom
        ' 2024 is a leap year, so one day after 20240229 is 20240301, which crosses the month end.
        Assert.Equal("20240301", dtc.GetDateAddFormat(DateInterval.Day, 1, dtc.GetYYYYMMDDToDate("20240229"), "yyyyMMdd"))
    End Sub

End Class
