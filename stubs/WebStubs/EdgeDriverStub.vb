' placeholder: to be written
Module EdgeDriverStub
    Public Sub Run(args As String())
    End Sub
End Module
