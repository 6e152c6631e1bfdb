''' <summary>
''' The map editor's street search and quad lookup on the server stand-in's seed data; this part of
''' ServerJobsTests shares its fresh database and its ways of starting and loading.
''' </summary>
Partial Public Class ServerJobsTests

    ''' <summary>
    ''' A street search in ASHWOOD, handed to QuickMapSearchThread as btnSearchStreet_Click does.
    ''' </summary>
    Private Shared Function SearchStreet(ByVal app As AppData, ByVal szStreet As String) As StreetSearchParam
        Dim param As New StreetSearchParam
        param.m_szState = "OH"
        param.m_szCounty = "ASHWOOD"
        param.m_szStreet = szStreet
        param.m_AppData = app
        Dim t As New QuickMapSearchThread
        Dim d As New Done
        AddHandler t.Stopped, AddressOf d.Stopped
        t.Start(param)
        Assert.True(d.Wait(), param.m_szLastError)
        Return param
    End Function

    <Fact>
    Public Sub StreetSearchRetriesTheAbbreviatedNameAndListsNamesForAWordOrANumber()
        Dim app As New AppData
        app.m_Lanletra = New Lanletra()
        Dim p As StreetSearchParam = SearchStreet(app, "Main Street")
        Assert.Equal("Main St", p.m_szStreet)
        Assert.Equal(2, p.m_Results.Count)
        ' As the editor lists and draws a segment: "id:fullname:fraddl:toaddl:fraddr:toaddr,body".
        Dim lin As New PolyMap.MapLine(CStr(p.m_Results(1)))
        Assert.Equal(New String() {"Main St", "201", "299", "200", "298"}, lin.Name.Split(":"c).Skip(1).ToArray())
        Assert.Equal(-83.0125, lin.Extent(Nothing).Center.X, 6)

        Assert.Equal(New Object() {"High St", "Interstate 70", "Main St", "State Route 42"}, SearchStreet(app, "st").m_Results.ToArray())
        Assert.Equal(New Object() {"SR 42", "State Route 42"}, SearchStreet(app, "42").m_Results.ToArray())
    End Sub

    <Fact>
    Public Sub QuadJumpTakesATypedNumberOrAUniquePartOfAQuadName()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        app.m_szCenterName = "LORVEMEX"
        Using ed As New QuickMapPolyEdit
            ed.m_Data = Load(app, "OHE01", 1)
            ed.m_bReadOnly = True
            ' The combo box filled as the editor's Load fills it.
            For Each q As CLorvemexQuad In ed.m_Data.m_LORVEMEX_Quads
                ed.ComboBoxLorvemexQuad.Items.Add(q)
            Next
            Dim jump = Function(szTyped As String) As String
                           ed.ComboBoxLorvemexQuad.SelectedIndex = -1
                           ed.ComboBoxLorvemexQuad.Text = szTyped
                           ed.btnJumpToLorvemexQuad_Click(Nothing, EventArgs.Empty)
                           Return CType(ed.ComboBoxLorvemexQuad.SelectedItem, CLorvemexQuad).m_szNumber
                       End Function
            Assert.Equal("101", jump("101"))
            Assert.Equal("102", jump("sou"))
        End Using
    End Sub
End Class
