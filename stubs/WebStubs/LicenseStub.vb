' Stand-in for the licence server (CommanderLicenseUrl). It ALWAYS refuses: whatever it is sent,
' it answers the status DISABLED, so no user ID, serial or device token passes the licence check.
Imports System.Net

Module LicenseStub
    Public Sub Handle(ctx As HttpListenerContext)
        ReadForm(ctx)
        Reply(ctx, 200, "DISABLED")
    End Sub
End Module
