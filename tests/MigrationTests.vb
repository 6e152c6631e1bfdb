''' <summary>
''' Migration counties as the server INI names them and Form1.ENTER_MAPPING reads them.
''' </summary>
Public Class MigrationTests
    <Fact>
    Public Sub MigrationCountiesHaveTheirDateNoticeAndServer()
        Dim app As New AppData
        Assert.True(app.LOAD_LANLETRA_INI(String.Join(vbCrLf, "[Server]", "migration_server=newhost",
            "migration_county=39901,2030-12-31 18:00", "migration_county=39903, 2020-01-01",
            "migration_notify_message=ASHWOOD moves on $D.\nPost your changes before then.")))
        Assert.True(app.IsMigrationCounty("39901"))
        Assert.False(app.IsMigrationCounty("39905"))
        ' Edit with a notice before the date, refused after it.
        Assert.True(app.GetMigrationDate("39901") > Now)
        Assert.True(app.GetMigrationDate("39903") < Now)
        Assert.Equal("ASHWOOD moves on " & #12/31/2030 6:00:00 PM#.ToString("g") & "." & Environment.NewLine & "Post your changes before then.", app.GetUserMigrationNotifyMessage("39901"))
        ' A county with no migration_county entry gets an empty notice.
        Assert.Equal("", app.GetUserMigrationNotifyMessage("39905"))

        app.SetConnectionInfo("mainhost", 8080, "DEMO", "demo", "")
        ' The switch keeps the port given to SetConnectionInfo and takes only the host from
        ' migration_server. The result is read from m_Newtin, and switching back restores the host
        ' in m_Lanletra.
        app.SwitchToMigrationServer()
        Assert.Equal("newhost", app.m_Newtin.web_host)
        Assert.Equal(8080, app.m_Newtin.web_port)
        app.SwitchToMainServer()
        Assert.Equal("mainhost", app.m_Lanletra.web_host)
    End Sub
End Class
