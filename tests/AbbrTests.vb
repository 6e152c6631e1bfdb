Public Class AbbrTests
    <Fact>
    Public Sub ParsesDirectionNameAndType()
        Dim a As New MemberPolyMaint.Abbr("NORTH ELM STREET")
        Assert.Equal("N", a.pre)
        Assert.Equal("Elm", a.nme)
    End Sub
End Class
