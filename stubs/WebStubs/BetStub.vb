' placeholder: to be written
Imports System.Net
Module BetStub
    Public Sub Handle(ctx As HttpListenerContext)
        Reply(ctx, 404, "not found")
    End Sub
End Module
