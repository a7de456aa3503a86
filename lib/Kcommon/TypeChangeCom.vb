Public Class TypeChangeCom
    Public Shared Function X() As Integer
        Return 1
    End Function
End Class
