Option Strict On
Option Explicit On

Imports System.Globalization

''' <summary>
''' 日付関数クラス
''' </summary>
Public Class DateTimeCom

    ''' <summary>
    ''' "yyyyMMdd" を日付にする
    ''' </summary>
    Public Function GetYYYYMMDDToDate(ByVal pYYYYMMDD As String) As Date
        Try
            ' The input needs exactly eight digits forming a real date, or a FormatException is
            ' rethrown; invariant culture keeps the Gregorian calendar.
            Return Date.ParseExact(pYYYYMMDD, "yyyyMMdd", CultureInfo.InvariantCulture)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 日付に間隔を加算し、書式の文字列で返す
    ''' </summary>
    Public Function GetDateAddFormat(ByVal pInterval As DateInterval, ByVal pNumber As Double, ByVal pDate As Date, ByVal pFormat As String) As String
        Try
            ' DateAdd comes from the Visual Basic runtime; formatting with invariant culture keeps
            ' the output independent of machine settings.
            Return DateAdd(pInterval, pNumber, pDate).ToString(pFormat, CultureInfo.InvariantCulture)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
