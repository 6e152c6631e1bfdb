''' <summary>
''' Main window for choosing one member code and one county, then opening a polygon viewer or editor
''' for that pair. Load logs in and runs a modal init dialog that fills the shared AppData, then
''' fills both lists. Item Tags (member_id for members, the county DataRow for counties) are what
''' the selection handlers and ENTER_MAPPING read back. Picking a member refreshes per-county grid
''' and polygon counts, and UpdateUI recomputes button state after each selection change. Edit mode
''' may move the connection to another server and takes a county lock, and each return path that
''' switched to a migration server switches back to the main one.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the connection, datasets and settings the lists are built from. It is handed to the
    ''' init, load and grid-fetch dialogs, and through the load parameters to the editor.
    ''' </summary>
    Public m_AppData As New AppData
    ''' <summary>
    ''' Filled in Load: index 0 means the member has no polygon selections and index 1 means it has
    ''' some. InitFormData sets each member's ImageIndex to match.
    ''' </summary>
    Public m_ImageListSmall As New ImageList
    ''' <summary>
    ''' Background for counties that AppData reports as under migration. It is applied in
    ''' InitFormData and UpdateCountyShapeCounts wherever a row is not highlighted for polygons.
    ''' </summary>
    Private m_CountyMigrationListviewItemColor As Color = Color.Aqua
    ''' <summary>
    ''' Cleared on the first Activated event so the disclaimer appears at most once per run.
    ''' </summary>
    Private m_bFirstActivation As Boolean = True

    ' INITIAL LOAD
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szParms As String
        Dim nwtn As Lanletra
        Dim szLiveUpdate As String

        szParms = "MemberPolyMaint"
        Dim bGood As Boolean
        bGood = IsDate("12/21/10 15:31:30")
        bGood = IsDate("12/21/10 15:31:30 GMT")
        bGood = IsDate("21/12/10 15:31:30 GMT")
        nwtn = New Lanletra

        ' Only a LiveUpdate reply of WEB triggers LoginFromWeb. Any reply other than OK from that
        ' login ends the application before any data is loaded.
        szLiveUpdate = nwtn.LiveUpdate()
        If szLiveUpdate = "WEB" Then
            Dim szError As String
            szError = nwtn.LoginFromWeb(szParms)
            If szError <> "OK" Then
                MsgBox(szError, MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical)
                End
            End If
        End If

        ' The connection object must be on AppData before InitialLoad, because the init dialog
        ' receives only AppData. A failed load ends the process and shows AppData's last error
        ' text.
        m_AppData.m_Lanletra = nwtn
        If InitialLoad() = False Then
            Dim szError As String
            szError = String.Format("Startup Error:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError)
            MsgBox(szError, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Startup Error")
            End
        End If
        ' Icons come from resources embedded beside this form's type. Their order fixes the image
        ' indices used for member rows.
        m_ImageListSmall.Images.Add(New Icon(Me.GetType(), "Member_Shapes_No.ico"))
        m_ImageListSmall.Images.Add(New Icon(Me.GetType(), "Member_Shapes_Yes.ico"))

        ListViewMembers.SmallImageList = m_ImageListSmall

        ' InitFormData reads the datasets InitialLoad filled, so it must run after it. UpdateUI
        ' then disables View and Edit, because nothing is selected yet.
        InitFormData()

        UpdateUI()
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires every time the window regains focus. The flag limits the disclaimer to
        ' the first activation, and it is shown only when AppData has disclaimer text; Cancel ends
        ' the application.
        If m_bFirstActivation Then
            m_bFirstActivation = False
            If m_AppData.m_szDisclaimer.Length > 0 Then
                Dim frm As New FormDisclaimer
                Dim nResult As DialogResult

                frm.m_szDisclaimer = m_AppData.m_szDisclaimer
                nResult = frm.ShowDialog(Me)
                frm.Dispose()
                frm = Nothing
                If nResult = Windows.Forms.DialogResult.Cancel Then
                    End
                End If
                BringToFront()
            End If
        End If
    End Sub

    Private Sub InitFormData()
        LabelVersion.Text = String.Format("Version {0} on {1}:{2}", m_AppData.m_szVersion, m_AppData.m_Lanletra.web_host, m_AppData.m_Lanletra.web_port)

        ListViewMembers.Columns.Add("Member Code", 96, HorizontalAlignment.Left)
        ListViewMembers.Columns.Add("Access", 80, HorizontalAlignment.Left)
        ListViewMembers.Columns.Add("Description", 256, HorizontalAlignment.Left)

        ListViewCounty.Columns.Add("County", 112, HorizontalAlignment.Left)
        ListViewCounty.Columns.Add("FIPS", 80, HorizontalAlignment.Left)
        ListViewCounty.Columns.Add("Grids", 80, HorizontalAlignment.Left)
        ListViewCounty.Columns.Add("Polygons", 80, HorizontalAlignment.Left)

        ' A width of -2 asks the ListView to autosize each column. The same loop runs again after
        ' rows are added and after every count refresh, so widths follow the current text.
        For Each COL As ColumnHeader In ListViewCounty.Columns
            COL.Width = -2
        Next

        Dim dt As DataTable
        Dim DR As DataRow
        Dim LVI As ListViewItem
        Dim nMemberID As Integer

        Dim szMemberCode As String

        'Members to ListViewMembers
        Dim szMemberDescription As String

        'Counties to ListViewCounties
        Dim szKey As String

        ' Each member row becomes one item. Its text is the code and its Tag is member_id, which
        ' the selection handler and ENTER_MAPPING read back; subitem 1 holds the access text that
        ' UpdateUI inspects.
        dt = m_AppData.m_DS_MemberCodes.Tables(0)
        For Each DR In dt.Rows
            szMemberCode = DR("code")
            nMemberID = DR("member_id")
            LVI = ListViewMembers.Items.Add(szMemberCode)
            If m_AppData.MemberHasPolygonSelections(nMemberID) Then
                LVI.ImageIndex = 1
            Else
                LVI.ImageIndex = 0
            End If
            ' A null or true read_only gives VIEW. Only an explicit false gives VIEW/EDIT, the one
            ' value UpdateUI treats as editable.
            If IsDBNull(DR("read_only")) Then
                LVI.SubItems.Add("VIEW")
            ElseIf CBool(DR("read_only")) = True Then
                LVI.SubItems.Add("VIEW")
            Else
                LVI.SubItems.Add("VIEW/EDIT")
            End If
            ' A null name and an empty name both show <No Description>, so the description column
            ' is never blank.
            If IsDBNull(DR("name")) = False Then
                szMemberDescription = DR("name")
                If (szMemberDescription.Length > 0) Then LVI.SubItems.Add(szMemberDescription) Else LVI.SubItems.Add("<No Description>")
            Else
                LVI.SubItems.Add("<No Description>")
            End If
            LVI.Tag = nMemberID
        Next

        dt = m_AppData.m_DS_Counties.Tables(0)
        For Each DR In dt.Rows
            ' The county key is st followed directly by co with no separator, so st 12 and co 345
            ' give 12345. The same format is rebuilt wherever migration status is checked.
            szKey = String.Format("{0}{1}", DR("st"), DR("co"))
            LVI = ListViewCounty.Items.Add(String.Format("{0}, {1}", DR("county"), DR("state")))
            LVI.SubItems.Add(szKey)
            LVI.SubItems.Add("-")
            LVI.SubItems.Add("-")
            ' The whole DataRow is kept in Tag, so later code reads st, co, county and state from
            ' it without another lookup.
            LVI.Tag = DR
            If m_AppData.IsMigrationCounty(szKey) Then
                LVI.BackColor = m_CountyMigrationListviewItemColor
            Else
                LVI.BackColor = Color.White
            End If
        Next

        For Each COL As ColumnHeader In ListViewCounty.Columns
            COL.Width = -2
        Next
    End Sub

    Private Function InitialLoad() As Boolean

        ' Shows the modal init dialog against the shared AppData and returns its success flag.
        ' Load ends the application when the flag is False.
        Dim FORM As FormInit
        FORM = New FormInit
        FORM.m_AppData = m_AppData
        FORM.m_bDoParsley = False
        FORM.ShowDialog(Me)
        FORM.Dispose()
        Return FORM.m_bSuccess
    End Function

    Private Sub UpdateUI()
        Dim nSelected_Members As Integer
        Dim nSelected_Counties As Integer

        ' Edit needs exactly one selected member whose access text has EDIT past its first
        ' character. VIEW/EDIT has EDIT at index 5 and VIEW has none, so only VIEW/EDIT members
        ' are editable.
        nSelected_Members = ListViewMembers.SelectedItems.Count
        nSelected_Counties = ListViewCounty.SelectedItems.Count

        Dim bReadOnly As Boolean = True

        If nSelected_Members = 1 Then
            Dim LVI As ListViewItem
            Dim szAccess As String
            LVI = ListViewMembers.SelectedItems(0)
            szAccess = LVI.SubItems(1).Text
            If szAccess.IndexOf("EDIT") > 0 Then bReadOnly = False
        End If

        ' View needs exactly one member and exactly one county. Edit additionally needs that
        ' member not to be read-only.
        If (nSelected_Members = 1) And (nSelected_Counties = 1) Then
            btnEdit.Enabled = (bReadOnly = False)
            btnView.Enabled = True
        Else
            btnEdit.Enabled = False
            btnView.Enabled = False
        End If

        ' The grid count button is never shown for MELTAVEL. For other centers it is shown only
        ' while grid counts are still deferred.
        If m_AppData.m_szCenterName = "MELTAVEL" Then
            btnGetGridCounts.Visible = False
            btnGetGridCounts.Enabled = False
        Else
            ' btnGetGridCounts_Click clears m_bGridCountsDeferred after a successful fetch, which
            ' hides the button on the next call here.
            btnGetGridCounts.Visible = m_AppData.m_bGridCountsDeferred
            btnGetGridCounts.Enabled = m_AppData.m_bGridCountsDeferred
        End If

    End Sub

    Private Sub ListViewMembers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewMembers.SelectedIndexChanged
        UpdateUI()

        ' With exactly one member selected, the county counts are filled for it. Zero or several
        ' selections reset every count to a dash.
        If ListViewMembers.SelectedItems.Count = 1 Then
            Dim LVI As ListViewItem
            Dim nMemberID As Integer

            LVI = ListViewMembers.SelectedItems(0)
            nMemberID = LVI.Tag
            UpdateCountyShapeCounts(nMemberID)

            ' The code is copied into the text box only while the list itself has focus. While the
            ' user types, txtMemberCode_TextChanged selects items, and this guard keeps the
            ' selection from overwriting the typed text.
            Dim C As Control
            C = ActiveControl
            If IsNothing(C) = False Then
                If C Is ListViewMembers Then
                    txtMemberCode.Text = LVI.Text
                End If
            End If
        Else
            UpdateCountyShapeCounts(-1)
        End If

    End Sub

    Private Sub ListViewCounty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewCounty.SelectedIndexChanged
        ' County selection changes only button state, because the counts depend on the member
        ' alone.
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Refreshes the Grids and Polygons columns (subitems 2 and 3) of every county row for one
    ''' member. It also recolors rows: yellow where the member has polygons, otherwise the migration
    ''' color or white.
    ''' </summary>
    Private Sub UpdateCountyShapeCounts(ByVal nMemberID As Integer)
        Dim DR As DataRow
        Dim LVI As ListViewItem

        Dim nShapeCount_Displayed As Integer

        ' A negative ID clears every county row to "-" and resets the row color to white, or to the
        ' migration color.
        If nMemberID < 0 Then
            ' The migration key is rebuilt from the st and co fields of each row's DataRow Tag.
            For Each LVI In ListViewCounty.Items
                DR = LVI.Tag
                LVI.SubItems(2).Text = "-"
                LVI.SubItems(3).Text = "-"
                If m_AppData.IsMigrationCounty(String.Format("{0}{1}", DR("st"), DR("co"))) Then
                    LVI.BackColor = m_CountyMigrationListviewItemColor
                Else
                    LVI.BackColor = Color.White
                End If
            Next
            For Each COL As ColumnHeader In ListViewCounty.Columns
                COL.Width = -2
            Next
        Else
            Dim szST As String
            Dim szCO As String

            Dim nGridCount As Integer
            Dim nShapeCount As Integer
            Dim szKey As String

            nShapeCount_Displayed = 0
            Dim szGridCountDefault As String
            szGridCountDefault = "<Unknown>"
            ' A negative grid count from AppData is shown as this default text. It is <Unknown>
            ' normally and <Unavailable> for the center whose grid-count button is always hidden.
            If m_AppData.m_szCenterName = "MELTAVEL" Then szGridCountDefault = "<Unavailable>"
            For Each LVI In ListViewCounty.Items
                DR = LVI.Tag
                szST = DR("st")
                szCO = DR("co")
                nGridCount = m_AppData.GetGridCountForMemberCounty(nMemberID, szST, szCO)
                nShapeCount = m_AppData.GetShapeCountForMemberCounty(nMemberID, szST, szCO)
                If nGridCount >= 0 Then LVI.SubItems(2).Text = nGridCount.ToString Else LVI.SubItems(2).Text = szGridCountDefault
                LVI.SubItems(3).Text = nShapeCount.ToString
                ' Yellow takes precedence over the migration color, so a migration county where
                ' the member has polygons shows yellow.
                If nShapeCount > 0 Then
                    LVI.BackColor = Color.Yellow
                    nShapeCount_Displayed += 1
                Else
                    szKey = String.Format("{0}{1}", DR("st"), DR("co"))
                    If m_AppData.IsMigrationCounty(szKey) Then
                        LVI.BackColor = m_CountyMigrationListviewItemColor
                    Else
                        LVI.BackColor = Color.White
                    End If
                End If
            Next
            For Each COL As ColumnHeader In ListViewCounty.Columns
                COL.Width = -2
            Next
            ' Counts rows with at least one polygon, not polygons. One such row gives "1 County
            ' with Polygons" and three give "3 Counties with Polygons".
            If nShapeCount_Displayed = 0 Then
                LabelCountiesWithSelections.Text = "No Counties with Polygons"
            Else
                LabelCountiesWithSelections.Text = String.Format("{0} Count{1} with Polygons", nShapeCount_Displayed, IIf(nShapeCount_Displayed = 1, "y", "ies"))
            End If
        End If
    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView.Click
        ENTER_MAPPING(True)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ENTER_MAPPING(False)
    End Sub

    ''' <summary>
    ''' Returns True when the connection ends on a server whose AllowShapeMaintenance setting is
    ''' true. If the current server says no, it reads a comma-separated server list from the geminis
    ''' setting and skips the entry equal to the current host's first resolved address and port. It
    ''' tries the rest in order through SwitchServer, which repoints the connection each time. The
    ''' first server that allows maintenance is kept; if none does, or any step throws, the saved
    ''' host, port, account and password are restored.
    ''' </summary>
    Private Function SwitchServerToAllowEdit() As Boolean
        Dim szHost_Orig As String
        Dim nPort_Orig As Integer
        Dim szAccount_Orig As String
        Dim szPassword_Orig As String

        ' Saved before any switch, so the starting connection can be put back on failure.
        szHost_Orig = m_AppData.m_Lanletra.web_host
        nPort_Orig = m_AppData.m_Lanletra.web_port
        szAccount_Orig = m_AppData.m_Lanletra.account
        szPassword_Orig = m_AppData.m_Lanletra.password

        Dim szCommand As String
        Dim szResult As String

        Try
            szCommand = "GetIni;AllowShapeMaintenance="
            szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
            ' The reply is uppercased and searched for =TRUE past its first character, so a reply
            ' such as AllowShapeMaintenance=true counts as allowed.
            If (szResult.ToUpper.IndexOf("=TRUE") > 0) Then
                Return True
            Else
                ' THE CURRENT SERVER DOES NOT SUPPORT MAINTENANCE
                ' CHECK i=3 SETTING OF AllowShapeMaintenance

                Dim bFound As Boolean
                bFound = False

                szCommand = "GetIni;geminis="
                szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
                ' Carriage returns and line feeds are stripped from both ends so the last server
                ' entry compares cleanly.
                szResult = szResult.Trim(New Char() {vbCr, vbCr, vbLf})

                '** Build the current ipaddr:port entry
                Dim ha As Net.IPHostEntry
                Dim szCurrent_IP_Entry As String
                ' The current server is identified only by its first resolved address plus port. A
                ' list entry naming it some other way is not skipped and is tried like any other.
                ha = Net.Dns.GetHostByName(m_AppData.m_Lanletra.web_host)
                szCurrent_IP_Entry = String.Format("{0}:{1}", ha.AddressList(0).ToString, m_AppData.m_Lanletra.web_port)

                Dim szServer As String
                Dim szSERVERS() As String
                ' Everything after the first = is the list. An entry without a colon gets port 80
                ' in SwitchServer.
                szSERVERS = szResult.Substring(szResult.IndexOf("=") + 1).Split(",")
                For Each szServer In szSERVERS
                    If szServer.Trim() = szCurrent_IP_Entry Then

                    ElseIf SwitchServer(szServer.Trim) Then
                        Return True
                    End If
                Next

                ' RETURN THE CONNECTION TO ORIGINAL SETTINGS
                m_AppData.SetConnectionInfo(szHost_Orig, nPort_Orig, szAccount_Orig, szPassword_Orig, m_AppData.ServerLoginTime)
                Return False

            End If
        Catch ex As Exception
            Dim szMsg As String
            szMsg = String.Format("Unable to validate maintenance operation on server.{0}{0}Info: {1}", vbCrLf, ex.Message)
            MsgBox(szMsg, vbOKOnly Or vbExclamation, Nothing)
            m_AppData.SetConnectionInfo(szHost_Orig, nPort_Orig, szAccount_Orig, szPassword_Orig, m_AppData.ServerLoginTime)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Repoints the connection to one host or host:port entry, keeping the current account and
    ''' password, then asks that server for AllowShapeMaintenance. The connection stays switched
    ''' even when this returns False, and the caller restores it. A non-numeric port makes
    ''' Integer.Parse throw, which the caller catches.
    ''' </summary>
    Private Function SwitchServer(ByVal szIP_Entry As String) As Boolean
        Dim szSERV() As String
        Dim szServer As String
        Dim nPort As Integer
        Dim szAccount As String
        Dim szPassword As String

        szSERV = szIP_Entry.Split(":")
        If szSERV.Length = 1 Then
            szServer = szSERV(0)
            nPort = 80
        Else
            szServer = szSERV(0)
            nPort = Integer.Parse(szSERV(1))
        End If

        szAccount = m_AppData.m_Lanletra.account
        szPassword = m_AppData.m_Lanletra.password
        m_AppData.SetConnectionInfo(szServer, nPort, szAccount, szPassword, m_AppData.ServerLoginTime)

        Dim szCommand As String
        Dim szResult As String

        szCommand = "GetIni;AllowShapeMaintenance="
        szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
        If (szResult.ToUpper.IndexOf("=TRUE") > 0) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks AllowGridMaintenance on the current server and returns True if it is set. Otherwise
    ''' it tells the user, takes the first list entry that differs from the current address and
    ''' port, switches to it, and returns whether that server allows shape maintenance. Only one
    ''' other entry is tried, and with no such entry it returns False without switching.
    ''' </summary>
    Private Function SwitchServerToAllowEdit_OLD() As Boolean
        Dim szHost_Orig As String
        Dim nPort_Orig As Integer
        Dim szAccount_Orig As String
        Dim szPassword_Orig As String

        Dim szCommand As String
        Dim szResult As String

        Try
            szCommand = "GetIni;AllowGridMaintenance="
            szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
            If (szResult.ToUpper.IndexOf("=TRUE") > 0) Then
                Return True
            Else
                ' THE CURRENT SERVER DOES NOT SUPPORT MAINTENANCE
                ' CHECK i=3 SETTING OF AllowShapeMaintenance

                Dim bFound As Boolean
                bFound = False
                MsgBox(String.Format("Maintenance is NOT allowed on the current server.{0}Redirecting to server where maintenance is allowed.", vbCrLf), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)

                szCommand = "GetIni;geminis="
                szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
                szResult = szResult.Trim(New Char() {vbCr, vbCr, vbLf})

                '** Build the current ipaddr:port entry
                Dim ha As Net.IPHostEntry
                Dim szCurrent_IP_Entry As String
                ha = Net.Dns.GetHostByName(m_AppData.m_Lanletra.web_host)
                szCurrent_IP_Entry = String.Format("{0}:{1}", ha.AddressList(0).ToString, m_AppData.m_Lanletra.web_port)

                Dim szServer As String
                Dim szSERVERS() As String
                szSERVERS = szResult.Substring(szResult.IndexOf("=") + 1).Split(",")
                For Each szServer In szSERVERS
                    If szServer.Trim() = szCurrent_IP_Entry Then

                    Else
                        bFound = True
                        Exit For
                    End If
                Next

                If bFound = False Then
                    Return False
                End If

                Dim szSERV() As String

                ' szServer still holds the entry the loop stopped on, because Exit For leaves the
                ' loop variable set.
                szSERV = szServer.Split(":")
                If szSERV.Length = 1 Then
                    szHost_Orig = szSERV(0)
                    nPort_Orig = 80
                Else
                    szHost_Orig = szSERV(0)
                    nPort_Orig = Integer.Parse(szSERV(1))
                End If
                szAccount_Orig = m_AppData.m_Lanletra.account
                szPassword_Orig = m_AppData.m_Lanletra.password

                m_AppData.SetConnectionInfo(szHost_Orig, nPort_Orig, szAccount_Orig, szPassword_Orig, m_AppData.ServerLoginTime)

                szCommand = "GetIni;AllowShapeMaintenance="
                szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
                If (szResult.ToUpper.IndexOf("=TRUE") > 0) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Dim szMsg As String
            szMsg = String.Format("Unable to validate maintenance operation on server.{0}{0}Info: {1}", vbCrLf, ex.Message)
            MsgBox(szMsg, vbOKOnly Or vbExclamation, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the map form for the selected member and county: read-only for View, editable for
    ''' Edit. The migration-server switch comes before the edit-server check and the lock, so for
    ''' migration counties those calls start from the migration server. Every later return then
    ''' switches a migration county back to the main server.
    ''' </summary>
    Private Sub ENTER_MAPPING(ByVal bReadOnly As Boolean)
        Dim lvi As ListViewItem
        Dim dr As DataRow

        If ListViewMembers.SelectedItems.Count <> 1 Then Return
        If ListViewCounty.SelectedItems.Count <> 1 Then Return

        '** GET MEMBER CODE ENTERED IN PLACE
        Dim szMemberCodeEntered As String
        szMemberCodeEntered = txtMemberCode.Text.Trim
        Dim szMemberCodeSelected As String
        szMemberCodeSelected = ListViewMembers.SelectedItems(0).Text
        ' An empty text box skips the check. A typed code that differs from the selection asks for
        ' confirmation, and Cancel stops before any server change.
        If szMemberCodeEntered.Length > 0 Then
            If (szMemberCodeEntered <> szMemberCodeSelected) Then
                If MsgBox(String.Format("Member code {0} entered does not match the{1}selected member code {2}.{1}{1}Continue?", szMemberCodeEntered, vbCrLf, szMemberCodeSelected), MsgBoxStyle.OKCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Return
            End If
        End If

        Dim nMemberID As Integer
        Dim szMemberCode As String

        '** Get selected member_id
        lvi = ListViewMembers.SelectedItems(0)
        nMemberID = lvi.Tag
        szMemberCode = lvi.Text

        '** START PROCESS HERE
        Dim szCounty As String
        Dim szKeyString As String
        Dim szMessage As String
        lvi = ListViewCounty.SelectedItems(0)
        dr = lvi.Tag

        '** GET SELECTED COUNTY PROPERTIES
        Dim szCountyKey As String
        szCountyKey = String.Format("{0}{1}", dr("st"), dr("co"))
        ' For a migration county, Edit is refused once the migration date has passed. Before that
        ' date the user sees the migration notice and may cancel. View and Edit both then switch
        ' to the migration server.
        If m_AppData.IsMigrationCounty(szCountyKey) Then
            If (bReadOnly = False) Then
                If m_AppData.GetMigrationDate(szCountyKey) < Now Then
                    MsgBox("This county is under migration and is currently not available for EDIT mode.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
                    Return
                End If
                If (MsgBox(m_AppData.GetUserMigrationNotifyMessage(szCountyKey), MsgBoxStyle.OKCancel Or MsgBoxStyle.Information, "Migration Notification") = MsgBoxResult.Cancel) Then Return
            End If
            m_AppData.SwitchToMigrationServer()
        End If

        '** FORMAT 2-PART COUNTY NAME 
        Me.Cursor = Cursors.WaitCursor
        ' The fixed county name is computed once and used in both the lock key and the load
        ' parameters.
        szCounty = AppData.FixCountyName(dr("county"))

        If (bReadOnly = False) Then
            ' Edit may move the connection to a maintenance server. If none allows maintenance,
            ' the cursor is reset and a migration county switches back to the main server.
            If SwitchServerToAllowEdit() = False Then
                Me.Cursor = Cursors.Default
                MsgBox("Maintenance is NOT allowed at this time, please try again later.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Member Polygon Maintenance")
                If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()
                Return
            End If

            '** GET LOCK
            szKeyString = String.Format("POLY-EDIT-{0}-{1}{2}-{3}-{4}", szMemberCode, CStr(dr("st")), CStr(dr("co")), CStr(dr("state")), szCounty)
            If m_AppData.m_Lanletra.Lock_Add(szKeyString, szMessage) = False Then
                Me.Cursor = Cursors.Default
                MsgBox(String.Format("Error Locking County:{0}{0}{1}", vbCrLf, szMessage), MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Member Polygon Maintenance")
                If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()
                Return
            End If
        End If

        '** LOAD THE DATA
        Dim FORM As FormLoadData
        FORM = New FormLoadData
        Dim P As FormLoadDataParams
        P = New FormLoadDataParams
        P.m_AppData = m_AppData
        P.m_szState = dr("state")
        P.m_szCounty = szCounty
        P.m_szST = dr("st")
        P.m_szCO = dr("co")
        P.m_szMemberCode = szMemberCode
        P.m_nMemberID = nMemberID
        FORM.m_Data = P
        FORM.ShowDialog(Me)
        If FORM.m_Data.m_bSuccess Then
            FORM.Dispose()
            ' Duplicate county grid names are shown first: Cancel opens no editor.
            If P.m_CountyGridsDuplicates.Count > 0 Then
                Dim DUP As New FormWarningDuplicateGrids
                DUP.m_Data = P
                If DUP.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then
                    Me.Cursor = Cursors.Default
                    ' Declining the warning opens no editor, so an Edit-mode lock is released
                    ' here.
                    If (bReadOnly = False) Then m_AppData.m_Lanletra.Lock_Delete(szKeyString, szMessage)
                    If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()
                    Return
                End If
            End If
            ' The editor gets the lock key only in Edit mode. The main form is hidden while the
            ' modal editor is open and shown again after it closes.
            Dim QMP As QuickMapPolyEdit
            QMP = New QuickMapPolyEdit
            QMP.m_Data = P
            QMP.m_bReadOnly = bReadOnly
            If (bReadOnly = False) Then QMP.m_szLockString = szKeyString
            Me.Visible = False
            QMP.ShowDialog()

            Me.Visible = True
            QMP.Dispose()

            If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()

            Me.Cursor = Cursors.Default
            BringToFront()
            Focus()

        Else
            Me.Cursor = Cursors.Default
            MsgBox(FORM.m_Data.m_szError, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)

            ' A failed load releases the Edit-mode lock it took. If the release fails the user is
            ' warned, and the migration switch-back and disposal still run before returning.
            If (bReadOnly = False) Then
                '** RELEASE LOCK
                If m_AppData.m_Lanletra.Lock_Delete(szKeyString, szMessage) = False Then
                    MsgBox(String.Format("Warning: Failed to release county lock.{0}You may have to wait 10 minutes for it to time out.{0}{0}Info: {1}", vbCrLf, szMessage), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Member Polygon Maintenance")

                    If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()
                    FORM.Dispose()
                    Return
                End If
            End If
            If m_AppData.IsMigrationCounty(szCountyKey) Then m_AppData.SwitchToMainServer()
            FORM.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Runs Test_GetGridsForCounty for every county in list order. DoEvents between counties lets
    ''' the window repaint during the long run.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim DR As DataRow
        Dim LVI As ListViewItem
        Dim nCount As Integer
        nCount = 0

        Dim nGridCount As Integer

        For Each LVI In ListViewCounty.Items
            nCount += 1
            DR = LVI.Tag
            nGridCount = Test_GetGridsForCounty(DR)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Fetches the county outline and then its grid shapes from the server, and appends one line
    ''' per grid to GRIDS_&lt;state&gt;.TXT in the working directory. Returns the number of grids,
    ''' or -1 if the user cancels after an error.
    ''' </summary>
    Private Function Test_GetGridsForCounty(ByVal DR As DataRow) As Integer
        Dim szState As String
        Dim szCounty As String
        Dim szST As String
        Dim szCO As String

        szState = DR("state")
        szCounty = DR("county")
        szST = DR("st")
        szCO = DR("co")

        Dim szCommand As String
        Dim szResult As String
        Dim parts() As String

' If the first ;-separated field of the reply is not OK, the user is offered Retry. Retry jumps
' back here, resets the start time and reissues the same command.
GRIDS_AGAIN:
        Dim dtStart As Date
        dtStart = Now()


        szCommand = String.Format("QMbulk;searchshapes;{0};{1};County;County;;False", szState, szCounty)
        szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
        parts = szResult.Split(";")
        If parts(0) <> "OK" Then
            If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                GoTo GRIDS_AGAIN
            Else
                Return -1
            End If
        End If
        Dim dtEnd = Now()
        Dim ts As TimeSpan
        Dim nTotalMS As Double = 0.0#
        ts = dtEnd.Subtract(dtStart)
        nTotalMS = ts.TotalMilliseconds

        Dim my_county As MemberPolyMaint.PolyMap.MapPoly
        ' Field 1 of the county reply is parsed as the county outline shape.
        my_county = New MemberPolyMaint.PolyMap.MapPoly(parts(1))
        my_county.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 2)
        Dim rCOUNTY As MemberPolyMaint.PolyMap.MapRect = my_county.Extent
        Dim shpGrid As MemberPolyMaint.PolyMap.MapPoly
        Dim szShape As String

GRIDS_AGAIN2:

        dtStart = Now()
        szCommand = String.Format("QMbulk;searchshapes;{0};{1};Grids;name;;False", szState, szCounty)
        szResult = m_AppData.m_Lanletra.GetCommand(szCommand, True)
        parts = szResult.Split(";")
        If parts(0) <> "OK" Then
            If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                GoTo GRIDS_AGAIN2
            Else
                Return -1
            End If
        End If
        dtEnd = Now()
        ts = dtEnd.Subtract(dtStart)
        nTotalMS += ts.TotalMilliseconds


        Dim i As Integer
        Dim colGrids As New Collection
        ' In the grid reply every field after the leading OK is one grid shape, so OK;a;b builds
        ' two shapes.
        For i = 1 To parts.Length - 1
            szShape = parts(i)
            shpGrid = New MemberPolyMaint.PolyMap.MapPoly(szShape)
            shpGrid.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 3)
            colGrids.Add(shpGrid)
        Next

        Dim szGRIDS_File As String
        Dim swGRIDS As IO.StreamWriter
        Dim szData As String

        ' The file is opened for append, so repeated runs add lines instead of replacing them.
        ' Each line has the form 'st','co','grid name'.
        szGRIDS_File = String.Format("GRIDS_{0}.TXT", szState)
        Try
            swGRIDS = New IO.StreamWriter(szGRIDS_File, True)
            For Each shpGrid In colGrids
                szData = String.Format("'{0}','{1}','{2}'", szST, szCO, shpGrid.Name)
                swGRIDS.WriteLine(szData)
            Next
            swGRIDS.Flush()
            swGRIDS.Close()

        Catch ex As Exception
            ' On a write error the message is shown and the writer is closed if it was opened. The
            ' grid count is still returned.
            MsgBox(ex.Message)
            If IsNothing(swGRIDS) = False Then
                Try
                    swGRIDS.Close()
                Catch inner As Exception
                End Try
            End If

        End Try

        Return colGrids.Count

    End Function

    ''' <summary>
    ''' Selects the first member, in list order, whose code the typed text does not sort after.
    ''' Typing AB against AA then AC selects AC, and typing past the last code selects the last
    ''' item. This finds the nearest code only when the list is in ascending order. It acts only
    ''' while the box has focus, so the copy made by ListViewMembers_SelectedIndexChanged does not
    ''' feed back into it.
    ''' </summary>
    Private Sub txtMemberCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberCode.TextChanged
        Dim Ctrl As Control
        Dim LVI As ListViewItem
        Dim n As Integer
        Dim szMemberCode As String

        Ctrl = ActiveControl
        If IsNothing(Ctrl) = False Then
            If Ctrl Is txtMemberCode Then
                LVI = Nothing
                szMemberCode = txtMemberCode.Text
                If (szMemberCode.Length = 0) Then Return
                For Each LVI In ListViewMembers.Items
                    n = szMemberCode.CompareTo(LVI.Text)
                    If n = 0 Then
                        LVI.Selected = True
                        LVI.EnsureVisible()
                        LVI.Focused = True
                        Return
                    ElseIf n < 0 Then
                        LVI.Selected = True
                        LVI.EnsureVisible()
                        LVI.Focused = True
                        Return
                    End If
                Next
                If IsNothing(LVI) = False Then
                    LVI.Selected = True
                    LVI.EnsureVisible()
                    LVI.Focused = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing the main window ends the whole process with End.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub

    ''' <summary>
    ''' Fetches grid counts on demand when they were deferred at load. Only members that appear in
    ''' Polygon_Members are queried, 25 IDs per SQL statement, and FormGetData runs the statements
    ''' modally. Each result set goes to AppData.LOAD_GridCounts. On success the deferred flag is
    ''' cleared, counts for the selected member are refreshed, and UpdateUI hides the button.
    ''' </summary>
    Private Sub btnGetGridCounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetGridCounts.Click
        Dim szMessage As String
        szMessage = String.Format("Grid Count statistics were not fetched due to{0}the number of member codes in the list. This{0}operation may take about a minute to complete.{0}{0}Fetch grid statistics now?", vbCrLf)
        If MsgBox(szMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Return
        '** GET THE GRID STATISTICS
        Dim PARAM As FormGetDataThreadParam
        PARAM = New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData

        Dim arr_AllMembers As ArrayList
        arr_AllMembers = Nothing

        Dim sbSQL As New System.Text.StringBuilder(1024)
        Dim hsPolyMembers As Hashtable
        hsPolyMembers = New Hashtable(2048)
        Dim arr_PolyMembers As ArrayList
        arr_PolyMembers = Nothing

        Dim FORM As FormGetData
        FORM = Nothing

        Me.Cursor = Cursors.WaitCursor
        Try
            Dim dt As DataTable
            Dim DR As DataRow
            Dim szSQL As String
            Dim nTotal_Members As Integer
            Dim nMemberID As Integer

            dt = m_AppData.m_DS_MemberCodes.Tables(0)
            nTotal_Members = dt.Rows.Count
            arr_AllMembers = New ArrayList(nTotal_Members + 1)
            For Each DR In dt.Rows
                nMemberID = DR("member_id")
                arr_AllMembers.Add(nMemberID)
            Next

            Dim DS As DataSet
            ' DISTINCT keeps each member_id once, which Hashtable.Add needs because it throws on a
            ' duplicate key.
            szSQL = "SELECT DISTINCT [member_id] FROM [Polygon_Members] WITH (NOLOCK INDEX(member_id))"
            DS = m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            If IsNothing(DS) Then
                MsgBox("Error Loading Grid Stats [1]", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
                Return
            End If
            If DS.Tables.Count <> 1 Then
                MsgBox("Error Loading Grid Stats [2]", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
                DS.Dispose()
                Return
            End If

            '** Load the hashtable
            For Each DR In DS.Tables(0).Rows
                nMemberID = DR("member_id")
                hsPolyMembers.Add(nMemberID, nMemberID)
            Next

            DS.Dispose()
            DS = Nothing

            '** The only members that have selected polygons will appear in the hashtable
            '** The number of members with polygon selections can now be used for &member_ids = (space constraints)

            arr_PolyMembers = New ArrayList(nTotal_Members + 1)
            ' Keeps the member list's own order while filtering it down to members that have
            ' polygons.
            For Each nMemberID In arr_AllMembers
                If hsPolyMembers.ContainsKey(nMemberID) Then
                    arr_PolyMembers.Add(nMemberID)
                End If
            Next

            nTotal_Members = arr_PolyMembers.Count

            Dim nMembersPer As Integer
            nMembersPer = 25
            Dim nLoop As Integer
            Dim nFirstIdx As Integer
            Dim bGotOne As Boolean

            ' Batch starts step by 25. With 60 members, batches start at 0, 25 and 50 and hold 25,
            ' 25 and 10 IDs.
            For nFirstIdx = 0 To nTotal_Members - 1 Step nMembersPer
                sbSQL.Length = 0
                sbSQL.Append("SELECT PM.[member_id], P.[st], P.[co], COUNT(*) AS [CNT] FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)) JOIN [Polygons] P WITH (NOLOCK INDEX(polygon)) ON PM.[polygon] = P.[polygon]")
                sbSQL.Append(" WHERE PM.[member_id] IN (")
                ' bGotOne stays True until the first ID is written, which suppresses the comma
                ' before it. A batch that wrote no ID is not queued.
                bGotOne = True
                For nLoop = nFirstIdx To nFirstIdx + nMembersPer - 1
                    If nLoop < arr_PolyMembers.Count Then
                        If bGotOne Then
                            bGotOne = False
                        Else
                            sbSQL.Append(",")
                        End If
                        sbSQL.AppendFormat("{0}", CInt(arr_PolyMembers(nLoop)))
                    End If
                Next
                sbSQL.Append(") GROUP BY PM.[member_id], P.[st], P.[co]")
                szSQL = sbSQL.ToString
                If bGotOne = False Then
                    PARAM.m_SQLDS_COMMANDS.Add(szSQL)
                End If
            Next

            FORM = New FormGetData
            FORM.m_PARAM = PARAM
            FORM.m_szOperationText = "Getting Grid Statistics"
            FORM.ShowDialog(Me)
            FORM.Dispose()

            If FORM.m_bSuccess = False Then
                MsgBox("Failed to get grid statistics.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
                Return
            Else
                For Each DS In PARAM.m_SQLDS_COMMANDS_RESULTS
                    m_AppData.LOAD_GridCounts(DS)
                    DS.Dispose()
                Next
            End If
            ' Clearing the flag hides the button in the final UpdateUI. Calling the selection
            ' handler with Nothing arguments refreshes the county counts for the current member.
            m_AppData.m_bGridCountsDeferred = False
            ListViewMembers_SelectedIndexChanged(Nothing, Nothing)

        Catch ex As Exception
            MsgBox(String.Format("Failed to get grid statistics:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
            Return
        Finally
            ' Restores the cursor on every exit, including the early returns inside Try; those
            ' returns skip the final UpdateUI.
            Me.Cursor = Cursors.Default
        End Try

        UpdateUI()

    End Sub
End Class
