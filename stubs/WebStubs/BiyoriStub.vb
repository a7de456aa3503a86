' Stand-in for the kyoteibiyori.com race page (race_shusso.php) that DBAccess.GetKyoteiBiyori reads through Selenium.
' GET /biyori/race_shusso.php?place_no=01&race_no=1&hiduke=20261215 answers the page built from
' DataDir/biyori/<hiduke>/<place_no>/<race_no 2桁>.txt (404 when there is none).
' File: one line per boat in the order the page lists them: teiban,shukai,mawariashi,chokusen  (e.g. "5,6.80,5.21,7.05").
' Fewer than six lines: the remaining columns are shown without a boat ("-号艇", empty times).
Imports System.IO
Imports System.Net
Imports System.Text

Module BiyoriStub
    Public Sub Handle(ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        Dim raceNo As Integer
        If Not Integer.TryParse(q("race_no"), raceNo) OrElse q("place_no") Is Nothing OrElse q("hiduke") Is Nothing Then
            Reply(ctx, 404, "not found")
            Return
        End If
        Dim dataFile = Path.Combine(DataDir, "biyori", Path.GetFileName(q("hiduke")), Path.GetFileName(q("place_no")), raceNo.ToString("00") & ".txt")
        If Not File.Exists(dataFile) Then
            Reply(ctx, 404, "not found")
            Return
        End If
        ' 列ごとの 艇番・周回・周り足・直線
        Dim cols As New List(Of String())
        For Each line In File.ReadAllLines(dataFile, Encoding.UTF8)
            If line.Trim() = "" OrElse cols.Count = 6 Then Continue For
            Dim f = line.Split(","c)
            cols.Add(New String() {f(0).Trim(), If(f.Length > 1, f(1).Trim(), ""), If(f.Length > 2, f(2).Trim(), ""), If(f.Length > 3, f(3).Trim(), "")})
        Next
        Do While cols.Count < 6
            cols.Add(New String() {"-", "", "", ""})
        Loop

        Dim sb As New StringBuilder()
        sb.Append("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>出走表</title></head><body>")
        sb.Append("<div class=""header"">" & WebUtility.HtmlEncode(q("hiduke") & " " & q("place_no")) & "場 " & raceNo & "R</div>")
        sb.Append("<div class=""main""><table>")
        sb.Append("<tr><th class=""text_left"">選手<br>情報</th>")
        For ix = 0 To 5
            sb.Append("<td width=""14.5%"" class=""table_body_color_" & (ix + 1) & """ style=""font-size:85;"">" & WebUtility.HtmlEncode(cols(ix)(0)) & "号艇</td>")
        Next
        sb.Append("</tr>")
        Dim names = New String() {"周回", "周り足", "直線"}
        For ix = 0 To 2
            sb.Append("<tr><td>" & names(ix) & "</td>")
            For Each c In cols
                sb.Append("<td>" & WebUtility.HtmlEncode(c(ix + 1)) & "</td>")
            Next
            sb.Append("</tr>")
        Next
        sb.Append("</table></div></body></html>")
        Reply(ctx, 200, sb.ToString(), "text/html; charset=utf-8")
    End Sub
End Module
