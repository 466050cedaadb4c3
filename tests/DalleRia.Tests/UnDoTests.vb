Imports Xunit

Public Class UnDoTests
    <Fact>
    Public Sub StoringAValueMakesUndoPossible()
        Dim objUnDo As New DraviRix.UnDo
        Assert.False(objUnDo.CanUndo)
        objUnDo.Store("dblFaceWidth", 1.5)
        Assert.True(objUnDo.CanUndo)
    End Sub
End Class
