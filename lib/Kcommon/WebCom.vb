Option Strict On
Option Explicit On

''' <summary>
''' Webクラス
''' </summary>
Public Class WebCom

    ''' <summary>
    ''' 既定のブラウザで URL を開く
    ''' </summary>
    Public Sub WebNavigate1(ByVal pUrl As String)
        Try
            Process.Start(pUrl)
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
