''' <summary>
''' バージョンアップにより作業するもの
''' </summary>
Friend Class VersionMigration
    Implements IDisposable

    Public Sub New()
    End Sub

    ''' <summary>
    ''' 前のバージョンからの移行処理（今のバージョンで移行するものはない）
    ''' </summary>
    Public Sub Update()
    End Sub

    ''' <summary>
    ''' Holds no resources, so Dispose and the constructor do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
