Imports Xunit
Imports Kcommon

Public Class KcommonTests
    <Fact>
    Public Sub Placeholder()
        Assert.Equal(1, TypeChangeCom.X())
    End Sub
End Class
