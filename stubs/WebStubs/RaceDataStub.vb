' Stand-in for the official race-data site (BoatRaceDataUrl, read by BoatRaceCom.BoatRaceDataAccess).
' It answers each request with the data file it is given for that day, venue and race, under DataDir/racedata/:
'   GET /racedata/bangumi?hd=yyyyMMdd             <hd>/bangumi.txt    (no file: empty programme, no venue held)
'   GET /racedata/deadline?hd=yyyyMMdd&jcd=NN     <hd>/<jcd>/deadline.txt  (no file: 404, venue not held)
'   GET /racedata/race?hd=yyyyMMdd&jcd=NN&rno=NN  <hd>/<jcd>/<rno>.txt     (no file: 404, race data not ready)
'   GET /racedata/fantecho?kikan=YYMM             fantecho/<kikan>.txt (Shift-JIS; no file: empty, no records)
' The text files are UTF-8 (fantecho Shift-JIS) and are served as they are; their formats are in the README.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Module RaceDataStub
    Public Sub Handle(ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        Dim root = Path.Combine(DataDir, "racedata")
        Dim file As String
        Dim missing As Integer = 404
        Dim enc As Encoding = Encoding.UTF8
        Select Case ctx.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
            Case "racedata/bangumi"
                If Not Valid(q("hd"), "\d{8}") Then Reply(ctx, 400, "bad request") : Return
                file = Path.Combine(root, q("hd"), "bangumi.txt")
                missing = 200
            Case "racedata/deadline"
                If Not Valid(q("hd"), "\d{8}") OrElse Not Valid(q("jcd"), "\d{2}") Then Reply(ctx, 400, "bad request") : Return
                file = Path.Combine(root, q("hd"), q("jcd"), "deadline.txt")
            Case "racedata/race"
                If Not Valid(q("hd"), "\d{8}") OrElse Not Valid(q("jcd"), "\d{2}") OrElse Not Valid(q("rno"), "\d{2}") Then Reply(ctx, 400, "bad request") : Return
                file = Path.Combine(root, q("hd"), q("jcd"), q("rno") & ".txt")
            Case "racedata/fantecho"
                If Not Valid(q("kikan"), "\d{4}") Then Reply(ctx, 400, "bad request") : Return
                file = Path.Combine(root, "fantecho", q("kikan") & ".txt")
                enc = Encoding.GetEncoding("shift_jis")
                missing = 200
            Case Else
                Reply(ctx, 404, "not found")
                Return
        End Select
        If IO.File.Exists(file) Then
            Reply(ctx, 200, IO.File.ReadAllText(file, enc), "text/plain; charset=" & enc.WebName, enc)
        Else
            Reply(ctx, missing, If(missing = 200, "", "no data"))
        End If
    End Sub

    Private Function Valid(value As String, pattern As String) As Boolean
        Return value IsNot Nothing AndAlso Regex.IsMatch(value, "^" & pattern & "$")
    End Function
End Module
