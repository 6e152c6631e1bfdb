''' <summary>
''' The street search retries a name it did not find in its abbreviated form (QuickMapSearchThread),
''' and labels fall back to the street's root name: both read Abbr's parse.
''' </summary>
Public Class AbbrTests
    <Fact>
    Public Sub FullNameTakesTheTableAbbreviations()
        Dim a As New MemberPolyMaint.Abbr()
        Assert.Equal("Main St~~Main~St~", a.abbr("Main Street"))
        Assert.Equal("N Main St", New MemberPolyMaint.Abbr("NORTH MAIN ST.").ful)
        Assert.Equal("Elm St N", New MemberPolyMaint.Abbr("elm street north").ful)
    End Sub

    <Fact>
    Public Sub TwoWordNamesSplitDirectionFromName()
        Dim a As New MemberPolyMaint.Abbr("N ELM")
        Assert.Equal("N", a.pre)
        Assert.Equal("Elm", a.nme)
        ' A direction before a street type is the name itself.
        a = New MemberPolyMaint.Abbr("NORTH STREET")
        Assert.Equal("North St", a.ful)
        Assert.Equal("", a.pre)
    End Sub

    <Fact>
    Public Sub ProperTitleCasesEachWord()
        Assert.Equal("1st Ave Nw", CStr(New MemberPolyMaint.Abbr().Proper("1ST AVE NW")))
    End Sub
End Class
