Partial Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Map = New System.Windows.Forms.PictureBox
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.PanelLeft = New System.Windows.Forms.Panel
        Me.ComboSearch_Place = New System.Windows.Forms.ComboBox
        Me.txtSearch_Cross = New System.Windows.Forms.TextBox
        Me.txtSearch_Street = New System.Windows.Forms.TextBox
        Me.txtSearch_Address = New System.Windows.Forms.TextBox
        Me.txtSearch_County = New System.Windows.Forms.TextBox
        Me.txtSearch_State = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnSwapStreetAndCross = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabStreet = New System.Windows.Forms.TabPage
        Me.btnSearchCross = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.ListBoxStreetSearch = New System.Windows.Forms.ListBox
        Me.btnSearchStreet = New System.Windows.Forms.Button
        Me.TabLatLong = New System.Windows.Forms.TabPage
        Me.ComboBoxLorvemexQuad = New System.Windows.Forms.ComboBox
        Me.btnJumpToLorvemexQuad = New System.Windows.Forms.Button
        Me.LabelLorvemexQuad2 = New System.Windows.Forms.Label
        Me.LabelLorvemexQuad1 = New System.Windows.Forms.Label
        Me.btnJumpToPolyByPID = New System.Windows.Forms.Button
        Me.txtJumpToPolyByPID = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.btnJumpToPolyByName = New System.Windows.Forms.Button
        Me.txtJumpToPolyByName = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.btnJumpToGrid = New System.Windows.Forms.Button
        Me.txtJumpToGrid = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.btnJumpToLatLong = New System.Windows.Forms.Button
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtJumpToLat = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtJumpToLong = New System.Windows.Forms.TextBox
        Me.btnJumpToLatLongClear = New System.Windows.Forms.Button
        Me.btnJumpToLatLongRemove = New System.Windows.Forms.Button
        Me.TabDates = New System.Windows.Forms.TabPage
        Me.CheckBox_PolygonRemarks = New System.Windows.Forms.CheckBox
        Me.txtDefaultRemarks = New System.Windows.Forms.TextBox
        Me.CheckBox_CURRENT_ExpireIsNever = New System.Windows.Forms.CheckBox
        Me.CheckBox_CURRENT_EffectiveIsNow = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.DateTime_CURRENT_Expire = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.DateTime_CURRENT_Effective = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.CheckBox_NEW_ExpireIsNever = New System.Windows.Forms.CheckBox
        Me.CheckBox_NEW_EffectiveIsNow = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Expire = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Effective = New System.Windows.Forms.DateTimePicker
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TabReports = New System.Windows.Forms.TabPage
        Me.btnManagePolygons = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.btnViewCGridIntersects = New System.Windows.Forms.Button
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.btnViewPolygonChanges = New System.Windows.Forms.Button
        Me.btnPrintMapImage = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.btnSaveMapImage = New System.Windows.Forms.Button
        Me.btnReportGridList = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.tabFlags = New System.Windows.Forms.TabPage
        Me.btnFlagsAddLatLong = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtFlagLatitude = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtFlagLongitude = New System.Windows.Forms.TextBox
        Me.lbFlags = New System.Windows.Forms.ListBox
        Me.cbFlagAutoName = New System.Windows.Forms.CheckBox
        Me.btnFlagsClearAll = New System.Windows.Forms.Button
        Me.btnFlagsAdd = New System.Windows.Forms.Button
        Me.btnFlagsShowAll = New System.Windows.Forms.Button
        Me.TabIntersection = New System.Windows.Forms.TabPage
        Me.btnIntersectionCopy = New System.Windows.Forms.Button
        Me.btnFindIntersection = New System.Windows.Forms.Button
        Me.btnSearchIntersection = New System.Windows.Forms.Button
        Me.ListBoxIntersections = New System.Windows.Forms.ListBox
        Me.TabPageOrtho = New System.Windows.Forms.TabPage
        Me.btnImageShowVGIN = New System.Windows.Forms.Button
        Me.cbOrthoStreets = New System.Windows.Forms.CheckBox
        Me.btnImageColorReset = New System.Windows.Forms.Button
        Me.txtImageTransparency = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtImageRed = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.tbImageRed = New System.Windows.Forms.TrackBar
        Me.Label34 = New System.Windows.Forms.Label
        Me.tbImageGreen = New System.Windows.Forms.TrackBar
        Me.Label35 = New System.Windows.Forms.Label
        Me.tbImageBlue = New System.Windows.Forms.TrackBar
        Me.lblGamma = New System.Windows.Forms.Label
        Me.tbImageGamma = New System.Windows.Forms.TrackBar
        Me.txtImageGreen = New System.Windows.Forms.TextBox
        Me.txtImageBlue = New System.Windows.Forms.TextBox
        Me.txtImageGamma = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.tbImageTransparency = New System.Windows.Forms.TrackBar
        Me.btnImageShow = New System.Windows.Forms.Button
        Me.btnImageHide = New System.Windows.Forms.Button
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.CheckBoxCountyQuads = New System.Windows.Forms.CheckBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.btnFade = New System.Windows.Forms.Button
        Me.NumericUpDownBuffer = New System.Windows.Forms.NumericUpDown
        Me.btnViewTR = New System.Windows.Forms.Button
        Me.btnViewTRS = New System.Windows.Forms.Button
        Me.CheckBox_AlternateRoadLayer = New System.Windows.Forms.CheckBox
        Me.btnPolyAddLine = New System.Windows.Forms.Button
        Me.btnZoomOUT = New System.Windows.Forms.Button
        Me.btnZoomIN = New System.Windows.Forms.Button
        Me.CheckBox_HideExpired = New System.Windows.Forms.CheckBox
        Me.btnPolyAddDrawLine = New System.Windows.Forms.Button
        Me.btnPolyAddDraw = New System.Windows.Forms.Button
        Me.btnModeModify = New System.Windows.Forms.Button
        Me.CheckBox_HidePoly = New System.Windows.Forms.CheckBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnPolySaveChanges = New System.Windows.Forms.Button
        Me.btnPolyEdit = New System.Windows.Forms.Button
        Me.btnPolyAdd = New System.Windows.Forms.Button
        Me.btnModeDateView = New System.Windows.Forms.Button
        Me.btnModeUndo = New System.Windows.Forms.Button
        Me.btnModeCopy = New System.Windows.Forms.Button
        Me.btnModeModifyRemarks = New System.Windows.Forms.Button
        Me.btnModeDelete = New System.Windows.Forms.Button
        Me.btnClearElements = New System.Windows.Forms.Button
        Me.CheckBoxCountyGrids = New System.Windows.Forms.CheckBox
        Me.btnRevertChanges = New System.Windows.Forms.Button
        Me.btnMapLegend = New System.Windows.Forms.Button
        Me.CheckBoxGridDates = New System.Windows.Forms.CheckBox
        Me.CheckBoxGridNames = New System.Windows.Forms.CheckBox
        Me.btnSearchPanel = New System.Windows.Forms.Button
        Me.btnSaveChanges = New System.Windows.Forms.Button
        Me.btnZoom5 = New System.Windows.Forms.Button
        Me.btnZoom4 = New System.Windows.Forms.Button
        Me.btnZoom3 = New System.Windows.Forms.Button
        Me.btnZoomCounty = New System.Windows.Forms.Button
        Me.btnZoom2 = New System.Windows.Forms.Button
        Me.btnZoom1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnModeMove = New System.Windows.Forms.Button
        Me.btnModeIdentify = New System.Windows.Forms.Button
        Me.btnModeIdentifyPlace = New System.Windows.Forms.Button
        Me.btnModeBullseye = New System.Windows.Forms.Button
        Me.btnModeMeasure = New System.Windows.Forms.Button
        Me.CheckBox_HideGrids = New System.Windows.Forms.CheckBox
        Me.PrintDocument_PrintImage = New System.Drawing.Printing.PrintDocument
        Me.PrintDocument_GridListReport = New System.Drawing.Printing.PrintDocument
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDocument_GridChangesReport = New System.Drawing.Printing.PrintDocument
        Me.Timer_LockRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.PanelLeft.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabStreet.SuspendLayout()
        Me.TabLatLong.SuspendLayout()
        Me.TabDates.SuspendLayout()
        Me.TabReports.SuspendLayout()
        Me.tabFlags.SuspendLayout()
        Me.TabIntersection.SuspendLayout()
        Me.TabPageOrtho.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbImageRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbImageGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbImageBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbImageGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbImageTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBottom.SuspendLayout()
        CType(Me.NumericUpDownBuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Map
        '
        Me.Map.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Map.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Map.Location = New System.Drawing.Point(360, 0)
        Me.Map.Name = "Map"
        Me.Map.Size = New System.Drawing.Size(648, 614)
        Me.Map.TabIndex = 0
        Me.Map.TabStop = False
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 699)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(1012, 16)
        Me.StatusBar.TabIndex = 4
        '
        'PanelLeft
        '
        Me.PanelLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelLeft.Controls.Add(Me.ComboSearch_Place)
        Me.PanelLeft.Controls.Add(Me.txtSearch_Cross)
        Me.PanelLeft.Controls.Add(Me.txtSearch_Street)
        Me.PanelLeft.Controls.Add(Me.txtSearch_Address)
        Me.PanelLeft.Controls.Add(Me.txtSearch_County)
        Me.PanelLeft.Controls.Add(Me.txtSearch_State)
        Me.PanelLeft.Controls.Add(Me.Label8)
        Me.PanelLeft.Controls.Add(Me.Label7)
        Me.PanelLeft.Controls.Add(Me.Label6)
        Me.PanelLeft.Controls.Add(Me.Label5)
        Me.PanelLeft.Controls.Add(Me.Label4)
        Me.PanelLeft.Controls.Add(Me.Label3)
        Me.PanelLeft.Controls.Add(Me.btnSwapStreetAndCross)
        Me.PanelLeft.Controls.Add(Me.TabControl1)
        Me.PanelLeft.Location = New System.Drawing.Point(8, 0)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Size = New System.Drawing.Size(344, 616)
        Me.PanelLeft.TabIndex = 17
        '
        'ComboSearch_Place
        '
        Me.ComboSearch_Place.Location = New System.Drawing.Point(80, 60)
        Me.ComboSearch_Place.Name = "ComboSearch_Place"
        Me.ComboSearch_Place.Size = New System.Drawing.Size(232, 21)
        Me.ComboSearch_Place.Sorted = True
        Me.ComboSearch_Place.TabIndex = 27
        '
        'txtSearch_Cross
        '
        Me.txtSearch_Cross.Location = New System.Drawing.Point(80, 130)
        Me.txtSearch_Cross.Name = "txtSearch_Cross"
        Me.txtSearch_Cross.Size = New System.Drawing.Size(200, 20)
        Me.txtSearch_Cross.TabIndex = 32
        Me.txtSearch_Cross.Text = ""
        '
        'txtSearch_Street
        '
        Me.txtSearch_Street.Location = New System.Drawing.Point(80, 106)
        Me.txtSearch_Street.Name = "txtSearch_Street"
        Me.txtSearch_Street.Size = New System.Drawing.Size(200, 20)
        Me.txtSearch_Street.TabIndex = 30
        Me.txtSearch_Street.Text = ""
        '
        'txtSearch_Address
        '
        Me.txtSearch_Address.Location = New System.Drawing.Point(80, 84)
        Me.txtSearch_Address.Name = "txtSearch_Address"
        Me.txtSearch_Address.Size = New System.Drawing.Size(72, 20)
        Me.txtSearch_Address.TabIndex = 29
        Me.txtSearch_Address.Text = ""
        '
        'txtSearch_County
        '
        Me.txtSearch_County.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearch_County.Location = New System.Drawing.Point(80, 36)
        Me.txtSearch_County.Name = "txtSearch_County"
        Me.txtSearch_County.ReadOnly = True
        Me.txtSearch_County.Size = New System.Drawing.Size(224, 13)
        Me.txtSearch_County.TabIndex = 24
        Me.txtSearch_County.Text = "FAIRFIELD"
        '
        'txtSearch_State
        '
        Me.txtSearch_State.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearch_State.Location = New System.Drawing.Point(80, 16)
        Me.txtSearch_State.Name = "txtSearch_State"
        Me.txtSearch_State.ReadOnly = True
        Me.txtSearch_State.Size = New System.Drawing.Size(32, 13)
        Me.txtSearch_State.TabIndex = 22
        Me.txtSearch_State.Text = "CT"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Cross:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Street:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Address:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Place:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "County:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "State:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSwapStreetAndCross
        '
        Me.btnSwapStreetAndCross.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSwapStreetAndCross.Location = New System.Drawing.Point(288, 116)
        Me.btnSwapStreetAndCross.Name = "btnSwapStreetAndCross"
        Me.btnSwapStreetAndCross.Size = New System.Drawing.Size(48, 24)
        Me.btnSwapStreetAndCross.TabIndex = 21
        Me.btnSwapStreetAndCross.Text = "Swap"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabStreet)
        Me.TabControl1.Controls.Add(Me.TabIntersection)
        Me.TabControl1.Controls.Add(Me.TabLatLong)
        Me.TabControl1.Controls.Add(Me.TabReports)
        Me.TabControl1.Controls.Add(Me.TabDates)
        Me.TabControl1.Controls.Add(Me.TabPageOrtho)
        Me.TabControl1.Controls.Add(Me.tabFlags)
        Me.TabControl1.Location = New System.Drawing.Point(2, 160)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(340, 448)
        Me.TabControl1.TabIndex = 17
        '
        'tabStreet
        '
        Me.tabStreet.Controls.Add(Me.btnSearchCross)
        Me.tabStreet.Controls.Add(Me.Label9)
        Me.tabStreet.Controls.Add(Me.ListBoxStreetSearch)
        Me.tabStreet.Controls.Add(Me.btnSearchStreet)
        Me.tabStreet.Location = New System.Drawing.Point(4, 22)
        Me.tabStreet.Name = "tabStreet"
        Me.tabStreet.Size = New System.Drawing.Size(332, 422)
        Me.tabStreet.TabIndex = 0
        Me.tabStreet.Text = "Street"
        '
        'btnSearchCross
        '
        Me.btnSearchCross.Location = New System.Drawing.Point(136, 8)
        Me.btnSearchCross.Name = "btnSearchCross"
        Me.btnSearchCross.Size = New System.Drawing.Size(64, 24)
        Me.btnSearchCross.TabIndex = 11
        Me.btnSearchCross.Text = "Cross"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 24)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Search:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ListBoxStreetSearch
        '
        Me.ListBoxStreetSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListBoxStreetSearch.Location = New System.Drawing.Point(8, 36)
        Me.ListBoxStreetSearch.Name = "ListBoxStreetSearch"
        Me.ListBoxStreetSearch.Size = New System.Drawing.Size(316, 342)
        Me.ListBoxStreetSearch.TabIndex = 8
        '
        'btnSearchStreet
        '
        Me.btnSearchStreet.Location = New System.Drawing.Point(64, 8)
        Me.btnSearchStreet.Name = "btnSearchStreet"
        Me.btnSearchStreet.Size = New System.Drawing.Size(64, 24)
        Me.btnSearchStreet.TabIndex = 6
        Me.btnSearchStreet.Text = "Street"
        '
        'TabLatLong
        '
        Me.TabLatLong.Controls.Add(Me.ComboBoxLorvemexQuad)
        Me.TabLatLong.Controls.Add(Me.btnJumpToLorvemexQuad)
        Me.TabLatLong.Controls.Add(Me.LabelLorvemexQuad2)
        Me.TabLatLong.Controls.Add(Me.LabelLorvemexQuad1)
        Me.TabLatLong.Controls.Add(Me.btnJumpToPolyByPID)
        Me.TabLatLong.Controls.Add(Me.txtJumpToPolyByPID)
        Me.TabLatLong.Controls.Add(Me.Label31)
        Me.TabLatLong.Controls.Add(Me.btnJumpToPolyByName)
        Me.TabLatLong.Controls.Add(Me.txtJumpToPolyByName)
        Me.TabLatLong.Controls.Add(Me.Label29)
        Me.TabLatLong.Controls.Add(Me.Label30)
        Me.TabLatLong.Controls.Add(Me.btnJumpToGrid)
        Me.TabLatLong.Controls.Add(Me.txtJumpToGrid)
        Me.TabLatLong.Controls.Add(Me.Label27)
        Me.TabLatLong.Controls.Add(Me.Label26)
        Me.TabLatLong.Controls.Add(Me.Label28)
        Me.TabLatLong.Controls.Add(Me.btnJumpToLatLong)
        Me.TabLatLong.Controls.Add(Me.Label24)
        Me.TabLatLong.Controls.Add(Me.txtJumpToLat)
        Me.TabLatLong.Controls.Add(Me.Label25)
        Me.TabLatLong.Controls.Add(Me.txtJumpToLong)
        Me.TabLatLong.Controls.Add(Me.btnJumpToLatLongClear)
        Me.TabLatLong.Controls.Add(Me.btnJumpToLatLongRemove)
        Me.TabLatLong.Location = New System.Drawing.Point(4, 22)
        Me.TabLatLong.Name = "TabLatLong"
        Me.TabLatLong.Size = New System.Drawing.Size(332, 422)
        Me.TabLatLong.TabIndex = 4
        Me.TabLatLong.Text = "Jump"
        '
        'ComboBoxLorvemexQuad
        '
        Me.ComboBoxLorvemexQuad.DropDownWidth = 320
        Me.ComboBoxLorvemexQuad.Location = New System.Drawing.Point(80, 256)
        Me.ComboBoxLorvemexQuad.MaxDropDownItems = 15
        Me.ComboBoxLorvemexQuad.Name = "ComboBoxLorvemexQuad"
        Me.ComboBoxLorvemexQuad.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxLorvemexQuad.TabIndex = 45
        '
        'btnJumpToLorvemexQuad
        '
        Me.btnJumpToLorvemexQuad.Location = New System.Drawing.Point(248, 256)
        Me.btnJumpToLorvemexQuad.Name = "btnJumpToLorvemexQuad"
        Me.btnJumpToLorvemexQuad.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToLorvemexQuad.TabIndex = 46
        Me.btnJumpToLorvemexQuad.Text = "Jump to"
        '
        'LabelLorvemexQuad2
        '
        Me.LabelLorvemexQuad2.Location = New System.Drawing.Point(0, 256)
        Me.LabelLorvemexQuad2.Name = "LabelLorvemexQuad2"
        Me.LabelLorvemexQuad2.Size = New System.Drawing.Size(68, 20)
        Me.LabelLorvemexQuad2.TabIndex = 44
        Me.LabelLorvemexQuad2.Text = "Quad"
        Me.LabelLorvemexQuad2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLorvemexQuad1
        '
        Me.LabelLorvemexQuad1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLorvemexQuad1.Location = New System.Drawing.Point(16, 232)
        Me.LabelLorvemexQuad1.Name = "LabelLorvemexQuad1"
        Me.LabelLorvemexQuad1.Size = New System.Drawing.Size(216, 16)
        Me.LabelLorvemexQuad1.TabIndex = 43
        Me.LabelLorvemexQuad1.Text = "Jump To Quad:"
        '
        'btnJumpToPolyByPID
        '
        Me.btnJumpToPolyByPID.Location = New System.Drawing.Point(184, 200)
        Me.btnJumpToPolyByPID.Name = "btnJumpToPolyByPID"
        Me.btnJumpToPolyByPID.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToPolyByPID.TabIndex = 41
        Me.btnJumpToPolyByPID.Text = "Find"
        '
        'txtJumpToPolyByPID
        '
        Me.txtJumpToPolyByPID.Location = New System.Drawing.Point(80, 200)
        Me.txtJumpToPolyByPID.Name = "txtJumpToPolyByPID"
        Me.txtJumpToPolyByPID.Size = New System.Drawing.Size(96, 20)
        Me.txtJumpToPolyByPID.TabIndex = 40
        Me.txtJumpToPolyByPID.Text = ""
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 200)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 16)
        Me.Label31.TabIndex = 42
        Me.Label31.Text = "PID:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnJumpToPolyByName
        '
        Me.btnJumpToPolyByName.Location = New System.Drawing.Point(184, 168)
        Me.btnJumpToPolyByName.Name = "btnJumpToPolyByName"
        Me.btnJumpToPolyByName.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToPolyByName.TabIndex = 37
        Me.btnJumpToPolyByName.Text = "Find"
        '
        'txtJumpToPolyByName
        '
        Me.txtJumpToPolyByName.Location = New System.Drawing.Point(80, 168)
        Me.txtJumpToPolyByName.Name = "txtJumpToPolyByName"
        Me.txtJumpToPolyByName.Size = New System.Drawing.Size(96, 20)
        Me.txtJumpToPolyByName.TabIndex = 36
        Me.txtJumpToPolyByName.Text = ""
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 168)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(68, 16)
        Me.Label29.TabIndex = 39
        Me.Label29.Text = "Name:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(16, 144)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(216, 16)
        Me.Label30.TabIndex = 38
        Me.Label30.Text = "Jump To Polygon:"
        '
        'btnJumpToGrid
        '
        Me.btnJumpToGrid.Location = New System.Drawing.Point(184, 112)
        Me.btnJumpToGrid.Name = "btnJumpToGrid"
        Me.btnJumpToGrid.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToGrid.TabIndex = 6
        Me.btnJumpToGrid.Text = "Jump to"
        '
        'txtJumpToGrid
        '
        Me.txtJumpToGrid.Location = New System.Drawing.Point(80, 112)
        Me.txtJumpToGrid.Name = "txtJumpToGrid"
        Me.txtJumpToGrid.Size = New System.Drawing.Size(96, 20)
        Me.txtJumpToGrid.TabIndex = 5
        Me.txtJumpToGrid.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 112)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(68, 16)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "Grid:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(16, 88)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(216, 16)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "Jump To Grid:"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(216, 16)
        Me.Label28.TabIndex = 33
        Me.Label28.Text = "Jump To Latitude/Longitude:"
        '
        'btnJumpToLatLong
        '
        Me.btnJumpToLatLong.Location = New System.Drawing.Point(184, 27)
        Me.btnJumpToLatLong.Name = "btnJumpToLatLong"
        Me.btnJumpToLatLong.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToLatLong.TabIndex = 2
        Me.btnJumpToLatLong.Text = "Jump to"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 27)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(68, 16)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Latitude:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtJumpToLat
        '
        Me.txtJumpToLat.Location = New System.Drawing.Point(80, 27)
        Me.txtJumpToLat.Name = "txtJumpToLat"
        Me.txtJumpToLat.Size = New System.Drawing.Size(96, 20)
        Me.txtJumpToLat.TabIndex = 0
        Me.txtJumpToLat.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(12, 56)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 16)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Longitude:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtJumpToLong
        '
        Me.txtJumpToLong.Location = New System.Drawing.Point(80, 56)
        Me.txtJumpToLong.Name = "txtJumpToLong"
        Me.txtJumpToLong.Size = New System.Drawing.Size(96, 20)
        Me.txtJumpToLong.TabIndex = 1
        Me.txtJumpToLong.Text = ""
        '
        'btnJumpToLatLongClear
        '
        Me.btnJumpToLatLongClear.Location = New System.Drawing.Point(248, 27)
        Me.btnJumpToLatLongClear.Name = "btnJumpToLatLongClear"
        Me.btnJumpToLatLongClear.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToLatLongClear.TabIndex = 3
        Me.btnJumpToLatLongClear.Text = "Clear"
        '
        'btnJumpToLatLongRemove
        '
        Me.btnJumpToLatLongRemove.Location = New System.Drawing.Point(248, 56)
        Me.btnJumpToLatLongRemove.Name = "btnJumpToLatLongRemove"
        Me.btnJumpToLatLongRemove.Size = New System.Drawing.Size(56, 24)
        Me.btnJumpToLatLongRemove.TabIndex = 4
        Me.btnJumpToLatLongRemove.Text = "Remove"
        '
        'TabDates
        '
        Me.TabDates.Controls.Add(Me.CheckBox_PolygonRemarks)
        Me.TabDates.Controls.Add(Me.txtDefaultRemarks)
        Me.TabDates.Controls.Add(Me.CheckBox_CURRENT_ExpireIsNever)
        Me.TabDates.Controls.Add(Me.CheckBox_CURRENT_EffectiveIsNow)
        Me.TabDates.Controls.Add(Me.Label10)
        Me.TabDates.Controls.Add(Me.DateTime_CURRENT_Expire)
        Me.TabDates.Controls.Add(Me.Label11)
        Me.TabDates.Controls.Add(Me.DateTime_CURRENT_Effective)
        Me.TabDates.Controls.Add(Me.Label12)
        Me.TabDates.Controls.Add(Me.Label13)
        Me.TabDates.Controls.Add(Me.CheckBox_NEW_ExpireIsNever)
        Me.TabDates.Controls.Add(Me.CheckBox_NEW_EffectiveIsNow)
        Me.TabDates.Controls.Add(Me.Label14)
        Me.TabDates.Controls.Add(Me.DateTime_NEW_Expire)
        Me.TabDates.Controls.Add(Me.Label15)
        Me.TabDates.Controls.Add(Me.DateTime_NEW_Effective)
        Me.TabDates.Controls.Add(Me.Label16)
        Me.TabDates.Controls.Add(Me.Label17)
        Me.TabDates.Location = New System.Drawing.Point(4, 22)
        Me.TabDates.Name = "TabDates"
        Me.TabDates.Size = New System.Drawing.Size(332, 422)
        Me.TabDates.TabIndex = 2
        Me.TabDates.Text = "Dates"
        '
        'CheckBox_PolygonRemarks
        '
        Me.CheckBox_PolygonRemarks.Location = New System.Drawing.Point(16, 360)
        Me.CheckBox_PolygonRemarks.Name = "CheckBox_PolygonRemarks"
        Me.CheckBox_PolygonRemarks.Size = New System.Drawing.Size(72, 24)
        Me.CheckBox_PolygonRemarks.TabIndex = 36
        Me.CheckBox_PolygonRemarks.Text = "Remarks:"
        '
        'txtDefaultRemarks
        '
        Me.txtDefaultRemarks.Enabled = False
        Me.txtDefaultRemarks.Location = New System.Drawing.Point(96, 360)
        Me.txtDefaultRemarks.MaxLength = 64
        Me.txtDefaultRemarks.Name = "txtDefaultRemarks"
        Me.txtDefaultRemarks.Size = New System.Drawing.Size(216, 20)
        Me.txtDefaultRemarks.TabIndex = 35
        Me.txtDefaultRemarks.Text = ""
        '
        'CheckBox_CURRENT_ExpireIsNever
        '
        Me.CheckBox_CURRENT_ExpireIsNever.Location = New System.Drawing.Point(96, 328)
        Me.CheckBox_CURRENT_ExpireIsNever.Name = "CheckBox_CURRENT_ExpireIsNever"
        Me.CheckBox_CURRENT_ExpireIsNever.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_CURRENT_ExpireIsNever.TabIndex = 33
        Me.CheckBox_CURRENT_ExpireIsNever.Text = "Expiration Date is NEVER"
        '
        'CheckBox_CURRENT_EffectiveIsNow
        '
        Me.CheckBox_CURRENT_EffectiveIsNow.Location = New System.Drawing.Point(96, 272)
        Me.CheckBox_CURRENT_EffectiveIsNow.Name = "CheckBox_CURRENT_EffectiveIsNow"
        Me.CheckBox_CURRENT_EffectiveIsNow.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_CURRENT_EffectiveIsNow.TabIndex = 32
        Me.CheckBox_CURRENT_EffectiveIsNow.Text = "Effective Date is NOW"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 304)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 24)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Expire:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_CURRENT_Expire
        '
        Me.DateTime_CURRENT_Expire.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_CURRENT_Expire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_CURRENT_Expire.Location = New System.Drawing.Point(96, 304)
        Me.DateTime_CURRENT_Expire.Name = "DateTime_CURRENT_Expire"
        Me.DateTime_CURRENT_Expire.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_CURRENT_Expire.TabIndex = 30
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 248)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 24)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Effective:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_CURRENT_Effective
        '
        Me.DateTime_CURRENT_Effective.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_CURRENT_Effective.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_CURRENT_Effective.Location = New System.Drawing.Point(96, 248)
        Me.DateTime_CURRENT_Effective.Name = "DateTime_CURRENT_Effective"
        Me.DateTime_CURRENT_Effective.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_CURRENT_Effective.TabIndex = 28
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 62)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(216, 16)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Adding New Polygon Selections:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 208)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(264, 32)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "NOTE: When you Delete an existing polygon, its expiration date is set to NOW."
        '
        'CheckBox_NEW_ExpireIsNever
        '
        Me.CheckBox_NEW_ExpireIsNever.Location = New System.Drawing.Point(96, 158)
        Me.CheckBox_NEW_ExpireIsNever.Name = "CheckBox_NEW_ExpireIsNever"
        Me.CheckBox_NEW_ExpireIsNever.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_NEW_ExpireIsNever.TabIndex = 25
        Me.CheckBox_NEW_ExpireIsNever.Text = "Expiration Date is NEVER"
        '
        'CheckBox_NEW_EffectiveIsNow
        '
        Me.CheckBox_NEW_EffectiveIsNow.Location = New System.Drawing.Point(96, 110)
        Me.CheckBox_NEW_EffectiveIsNow.Name = "CheckBox_NEW_EffectiveIsNow"
        Me.CheckBox_NEW_EffectiveIsNow.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_NEW_EffectiveIsNow.TabIndex = 24
        Me.CheckBox_NEW_EffectiveIsNow.Text = "Effective Date is NOW"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 134)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 24)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "Expire:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_NEW_Expire
        '
        Me.DateTime_NEW_Expire.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Expire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Expire.Location = New System.Drawing.Point(96, 134)
        Me.DateTime_NEW_Expire.Name = "DateTime_NEW_Expire"
        Me.DateTime_NEW_Expire.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_Expire.TabIndex = 22
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 86)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 24)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Effective:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_NEW_Effective
        '
        Me.DateTime_NEW_Effective.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Effective.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Effective.Location = New System.Drawing.Point(96, 86)
        Me.DateTime_NEW_Effective.Name = "DateTime_NEW_Effective"
        Me.DateTime_NEW_Effective.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_Effective.TabIndex = 20
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(216, 16)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Modifying Existing Polygon Selections:"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(20, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(280, 48)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Polygons have an effective date and an optional expiration date.  The following da" & _
            "te values are used during polygon selections."
        '
        'TabReports
        '
        Me.TabReports.Controls.Add(Me.btnManagePolygons)
        Me.TabReports.Controls.Add(Me.Label1)
        Me.TabReports.Controls.Add(Me.btnTest)
        Me.TabReports.Controls.Add(Me.btnViewCGridIntersects)
        Me.TabReports.Controls.Add(Me.Label32)
        Me.TabReports.Controls.Add(Me.Label22)
        Me.TabReports.Controls.Add(Me.btnViewPolygonChanges)
        Me.TabReports.Controls.Add(Me.btnPrintMapImage)
        Me.TabReports.Controls.Add(Me.Label21)
        Me.TabReports.Controls.Add(Me.Label20)
        Me.TabReports.Controls.Add(Me.btnSaveMapImage)
        Me.TabReports.Controls.Add(Me.btnReportGridList)
        Me.TabReports.Controls.Add(Me.Label18)
        Me.TabReports.Location = New System.Drawing.Point(4, 22)
        Me.TabReports.Name = "TabReports"
        Me.TabReports.Size = New System.Drawing.Size(332, 422)
        Me.TabReports.TabIndex = 3
        Me.TabReports.Text = "Utility"
        '
        'btnManagePolygons
        '
        Me.btnManagePolygons.Location = New System.Drawing.Point(16, 64)
        Me.btnManagePolygons.Name = "btnManagePolygons"
        Me.btnManagePolygons.Size = New System.Drawing.Size(72, 24)
        Me.btnManagePolygons.TabIndex = 14
        Me.btnManagePolygons.Text = "Manage"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(96, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 24)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Manage Polygon Attributes"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(16, 320)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(72, 24)
        Me.btnTest.TabIndex = 12
        Me.btnTest.Text = "TEST"
        '
        'btnViewCGridIntersects
        '
        Me.btnViewCGridIntersects.Location = New System.Drawing.Point(16, 144)
        Me.btnViewCGridIntersects.Name = "btnViewCGridIntersects"
        Me.btnViewCGridIntersects.Size = New System.Drawing.Size(72, 24)
        Me.btnViewCGridIntersects.TabIndex = 11
        Me.btnViewCGridIntersects.Text = "View"
        Me.btnViewCGridIntersects.Visible = False
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(96, 144)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(200, 32)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "Intersecting County Grids for Polygon Selections"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label32.Visible = False
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(96, 96)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(200, 24)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "View Polygon Changes"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnViewPolygonChanges
        '
        Me.btnViewPolygonChanges.Location = New System.Drawing.Point(16, 96)
        Me.btnViewPolygonChanges.Name = "btnViewPolygonChanges"
        Me.btnViewPolygonChanges.Size = New System.Drawing.Size(72, 24)
        Me.btnViewPolygonChanges.TabIndex = 8
        Me.btnViewPolygonChanges.Text = "View"
        '
        'btnPrintMapImage
        '
        Me.btnPrintMapImage.Location = New System.Drawing.Point(16, 16)
        Me.btnPrintMapImage.Name = "btnPrintMapImage"
        Me.btnPrintMapImage.Size = New System.Drawing.Size(72, 24)
        Me.btnPrintMapImage.TabIndex = 7
        Me.btnPrintMapImage.Text = "Print"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(96, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(200, 24)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Print Map Image"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(96, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(200, 24)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Save Map Image To Disk"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSaveMapImage
        '
        Me.btnSaveMapImage.Location = New System.Drawing.Point(16, 40)
        Me.btnSaveMapImage.Name = "btnSaveMapImage"
        Me.btnSaveMapImage.Size = New System.Drawing.Size(72, 24)
        Me.btnSaveMapImage.TabIndex = 4
        Me.btnSaveMapImage.Text = "Save"
        '
        'btnReportGridList
        '
        Me.btnReportGridList.Enabled = False
        Me.btnReportGridList.Location = New System.Drawing.Point(16, 208)
        Me.btnReportGridList.Name = "btnReportGridList"
        Me.btnReportGridList.Size = New System.Drawing.Size(72, 24)
        Me.btnReportGridList.TabIndex = 1
        Me.btnReportGridList.Text = "Print"
        Me.btnReportGridList.Visible = False
        '
        'Label18
        '
        Me.Label18.Enabled = False
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(96, 208)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 24)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Grid List Report"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Visible = False
        '
        'tabFlags
        '
        Me.tabFlags.Controls.Add(Me.btnFlagsAddLatLong)
        Me.tabFlags.Controls.Add(Me.Label37)
        Me.tabFlags.Controls.Add(Me.txtFlagLatitude)
        Me.tabFlags.Controls.Add(Me.Label38)
        Me.tabFlags.Controls.Add(Me.txtFlagLongitude)
        Me.tabFlags.Controls.Add(Me.lbFlags)
        Me.tabFlags.Controls.Add(Me.cbFlagAutoName)
        Me.tabFlags.Controls.Add(Me.btnFlagsClearAll)
        Me.tabFlags.Controls.Add(Me.btnFlagsAdd)
        Me.tabFlags.Controls.Add(Me.btnFlagsShowAll)
        Me.tabFlags.Location = New System.Drawing.Point(4, 22)
        Me.tabFlags.Name = "tabFlags"
        Me.tabFlags.Size = New System.Drawing.Size(332, 422)
        Me.tabFlags.TabIndex = 6
        Me.tabFlags.Text = "Flags"
        '
        'btnFlagsAddLatLong
        '
        Me.btnFlagsAddLatLong.Location = New System.Drawing.Point(200, 224)
        Me.btnFlagsAddLatLong.Name = "btnFlagsAddLatLong"
        Me.btnFlagsAddLatLong.Size = New System.Drawing.Size(80, 24)
        Me.btnFlagsAddLatLong.TabIndex = 61
        Me.btnFlagsAddLatLong.Text = "Place Flag"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(16, 224)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(68, 16)
        Me.Label37.TabIndex = 60
        Me.Label37.Text = "Latitude:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFlagLatitude
        '
        Me.txtFlagLatitude.Location = New System.Drawing.Point(96, 224)
        Me.txtFlagLatitude.Name = "txtFlagLatitude"
        Me.txtFlagLatitude.Size = New System.Drawing.Size(96, 20)
        Me.txtFlagLatitude.TabIndex = 57
        Me.txtFlagLatitude.Text = ""
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(16, 248)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(68, 16)
        Me.Label38.TabIndex = 59
        Me.Label38.Text = "Longitude:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFlagLongitude
        '
        Me.txtFlagLongitude.Location = New System.Drawing.Point(96, 248)
        Me.txtFlagLongitude.Name = "txtFlagLongitude"
        Me.txtFlagLongitude.Size = New System.Drawing.Size(96, 20)
        Me.txtFlagLongitude.TabIndex = 58
        Me.txtFlagLongitude.Text = ""
        '
        'lbFlags
        '
        Me.lbFlags.Location = New System.Drawing.Point(4, 40)
        Me.lbFlags.Name = "lbFlags"
        Me.lbFlags.Size = New System.Drawing.Size(312, 160)
        Me.lbFlags.TabIndex = 56
        '
        'cbFlagAutoName
        '
        Me.cbFlagAutoName.Checked = True
        Me.cbFlagAutoName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFlagAutoName.Location = New System.Drawing.Point(92, 16)
        Me.cbFlagAutoName.Name = "cbFlagAutoName"
        Me.cbFlagAutoName.Size = New System.Drawing.Size(80, 16)
        Me.cbFlagAutoName.TabIndex = 53
        Me.cbFlagAutoName.Text = "Auto Name"
        '
        'btnFlagsClearAll
        '
        Me.btnFlagsClearAll.Location = New System.Drawing.Point(252, 8)
        Me.btnFlagsClearAll.Name = "btnFlagsClearAll"
        Me.btnFlagsClearAll.Size = New System.Drawing.Size(64, 24)
        Me.btnFlagsClearAll.TabIndex = 55
        Me.btnFlagsClearAll.Text = "&Clear All"
        '
        'btnFlagsAdd
        '
        Me.btnFlagsAdd.Location = New System.Drawing.Point(4, 8)
        Me.btnFlagsAdd.Name = "btnFlagsAdd"
        Me.btnFlagsAdd.Size = New System.Drawing.Size(72, 24)
        Me.btnFlagsAdd.TabIndex = 52
        Me.btnFlagsAdd.Text = "Add &Flags"
        '
        'btnFlagsShowAll
        '
        Me.btnFlagsShowAll.Location = New System.Drawing.Point(180, 8)
        Me.btnFlagsShowAll.Name = "btnFlagsShowAll"
        Me.btnFlagsShowAll.Size = New System.Drawing.Size(64, 24)
        Me.btnFlagsShowAll.TabIndex = 54
        Me.btnFlagsShowAll.Text = "Sho&w All"
        '
        'TabIntersection
        '
        Me.TabIntersection.Controls.Add(Me.btnIntersectionCopy)
        Me.TabIntersection.Controls.Add(Me.btnFindIntersection)
        Me.TabIntersection.Controls.Add(Me.btnSearchIntersection)
        Me.TabIntersection.Controls.Add(Me.ListBoxIntersections)
        Me.TabIntersection.Location = New System.Drawing.Point(4, 22)
        Me.TabIntersection.Name = "TabIntersection"
        Me.TabIntersection.Size = New System.Drawing.Size(332, 422)
        Me.TabIntersection.TabIndex = 1
        Me.TabIntersection.Text = "Inter"
        '
        'btnIntersectionCopy
        '
        Me.btnIntersectionCopy.Location = New System.Drawing.Point(176, 8)
        Me.btnIntersectionCopy.Name = "btnIntersectionCopy"
        Me.btnIntersectionCopy.Size = New System.Drawing.Size(136, 24)
        Me.btnIntersectionCopy.TabIndex = 3
        Me.btnIntersectionCopy.Text = "Copy To Street/Cross"
        '
        'btnFindIntersection
        '
        Me.btnFindIntersection.Location = New System.Drawing.Point(8, 8)
        Me.btnFindIntersection.Name = "btnFindIntersection"
        Me.btnFindIntersection.Size = New System.Drawing.Size(64, 24)
        Me.btnFindIntersection.TabIndex = 2
        Me.btnFindIntersection.Text = "Find"
        '
        'btnSearchIntersection
        '
        Me.btnSearchIntersection.Location = New System.Drawing.Point(80, 8)
        Me.btnSearchIntersection.Name = "btnSearchIntersection"
        Me.btnSearchIntersection.Size = New System.Drawing.Size(64, 24)
        Me.btnSearchIntersection.TabIndex = 1
        Me.btnSearchIntersection.Text = "Search"
        '
        'ListBoxIntersections
        '
        Me.ListBoxIntersections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListBoxIntersections.Location = New System.Drawing.Point(8, 36)
        Me.ListBoxIntersections.Name = "ListBoxIntersections"
        Me.ListBoxIntersections.Size = New System.Drawing.Size(316, 355)
        Me.ListBoxIntersections.TabIndex = 0
        '
        'TabPageOrtho
        '
        Me.TabPageOrtho.Controls.Add(Me.btnImageShowVGIN)
        Me.TabPageOrtho.Controls.Add(Me.cbOrthoStreets)
        Me.TabPageOrtho.Controls.Add(Me.btnImageColorReset)
        Me.TabPageOrtho.Controls.Add(Me.txtImageTransparency)
        Me.TabPageOrtho.Controls.Add(Me.GroupBox1)
        Me.TabPageOrtho.Controls.Add(Me.Label36)
        Me.TabPageOrtho.Controls.Add(Me.tbImageTransparency)
        Me.TabPageOrtho.Controls.Add(Me.btnImageShow)
        Me.TabPageOrtho.Controls.Add(Me.btnImageHide)
        Me.TabPageOrtho.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOrtho.Name = "TabPageOrtho"
        Me.TabPageOrtho.Size = New System.Drawing.Size(332, 422)
        Me.TabPageOrtho.TabIndex = 5
        Me.TabPageOrtho.Text = "Ortho"
        '
        'btnImageShowVGIN
        '
        Me.btnImageShowVGIN.Location = New System.Drawing.Point(16, 16)
        Me.btnImageShowVGIN.Name = "btnImageShowVGIN"
        Me.btnImageShowVGIN.Size = New System.Drawing.Size(64, 24)
        Me.btnImageShowVGIN.TabIndex = 22
        Me.btnImageShowVGIN.Text = "&VGIN"
        '
        'cbOrthoStreets
        '
        Me.cbOrthoStreets.Location = New System.Drawing.Point(256, 24)
        Me.cbOrthoStreets.Name = "cbOrthoStreets"
        Me.cbOrthoStreets.Size = New System.Drawing.Size(64, 16)
        Me.cbOrthoStreets.TabIndex = 21
        Me.cbOrthoStreets.Text = "Streets"
        '
        'btnImageColorReset
        '
        Me.btnImageColorReset.Location = New System.Drawing.Point(200, 320)
        Me.btnImageColorReset.Name = "btnImageColorReset"
        Me.btnImageColorReset.Size = New System.Drawing.Size(72, 24)
        Me.btnImageColorReset.TabIndex = 20
        Me.btnImageColorReset.Text = "&Reset"
        '
        'txtImageTransparency
        '
        Me.txtImageTransparency.BackColor = System.Drawing.Color.White
        Me.txtImageTransparency.ForeColor = System.Drawing.Color.Black
        Me.txtImageTransparency.Location = New System.Drawing.Point(232, 64)
        Me.txtImageTransparency.Name = "txtImageTransparency"
        Me.txtImageTransparency.ReadOnly = True
        Me.txtImageTransparency.Size = New System.Drawing.Size(40, 20)
        Me.txtImageTransparency.TabIndex = 19
        Me.txtImageTransparency.TabStop = False
        Me.txtImageTransparency.Text = "1.0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtImageRed)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.tbImageRed)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.tbImageGreen)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.tbImageBlue)
        Me.GroupBox1.Controls.Add(Me.lblGamma)
        Me.GroupBox1.Controls.Add(Me.tbImageGamma)
        Me.GroupBox1.Controls.Add(Me.txtImageGreen)
        Me.GroupBox1.Controls.Add(Me.txtImageBlue)
        Me.GroupBox1.Controls.Add(Me.txtImageGamma)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 216)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Colors"
        '
        'txtImageRed
        '
        Me.txtImageRed.BackColor = System.Drawing.Color.White
        Me.txtImageRed.ForeColor = System.Drawing.Color.Black
        Me.txtImageRed.Location = New System.Drawing.Point(200, 26)
        Me.txtImageRed.Name = "txtImageRed"
        Me.txtImageRed.ReadOnly = True
        Me.txtImageRed.Size = New System.Drawing.Size(40, 20)
        Me.txtImageRed.TabIndex = 10
        Me.txtImageRed.TabStop = False
        Me.txtImageRed.Text = "1.0"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(16, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(40, 24)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "Red"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbImageRed
        '
        Me.tbImageRed.Location = New System.Drawing.Point(64, 24)
        Me.tbImageRed.Maximum = 20
        Me.tbImageRed.Name = "tbImageRed"
        Me.tbImageRed.Size = New System.Drawing.Size(128, 45)
        Me.tbImageRed.TabIndex = 3
        Me.tbImageRed.Value = 10
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(16, 72)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(40, 24)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "Green"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbImageGreen
        '
        Me.tbImageGreen.Location = New System.Drawing.Point(64, 72)
        Me.tbImageGreen.Maximum = 20
        Me.tbImageGreen.Name = "tbImageGreen"
        Me.tbImageGreen.Size = New System.Drawing.Size(128, 45)
        Me.tbImageGreen.TabIndex = 4
        Me.tbImageGreen.Value = 10
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(16, 120)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(40, 24)
        Me.Label35.TabIndex = 9
        Me.Label35.Text = "Blue"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbImageBlue
        '
        Me.tbImageBlue.Location = New System.Drawing.Point(64, 120)
        Me.tbImageBlue.Maximum = 20
        Me.tbImageBlue.Name = "tbImageBlue"
        Me.tbImageBlue.Size = New System.Drawing.Size(128, 45)
        Me.tbImageBlue.TabIndex = 5
        Me.tbImageBlue.Value = 10
        '
        'lblGamma
        '
        Me.lblGamma.Location = New System.Drawing.Point(8, 168)
        Me.lblGamma.Name = "lblGamma"
        Me.lblGamma.Size = New System.Drawing.Size(48, 24)
        Me.lblGamma.TabIndex = 9
        Me.lblGamma.Text = "Gamma"
        Me.lblGamma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbImageGamma
        '
        Me.tbImageGamma.Location = New System.Drawing.Point(64, 168)
        Me.tbImageGamma.Maximum = 50
        Me.tbImageGamma.Minimum = 1
        Me.tbImageGamma.Name = "tbImageGamma"
        Me.tbImageGamma.Size = New System.Drawing.Size(128, 45)
        Me.tbImageGamma.TabIndex = 6
        Me.tbImageGamma.TickFrequency = 5
        Me.tbImageGamma.Value = 10
        '
        'txtImageGreen
        '
        Me.txtImageGreen.BackColor = System.Drawing.Color.White
        Me.txtImageGreen.ForeColor = System.Drawing.Color.Black
        Me.txtImageGreen.Location = New System.Drawing.Point(200, 74)
        Me.txtImageGreen.Name = "txtImageGreen"
        Me.txtImageGreen.ReadOnly = True
        Me.txtImageGreen.Size = New System.Drawing.Size(40, 20)
        Me.txtImageGreen.TabIndex = 10
        Me.txtImageGreen.TabStop = False
        Me.txtImageGreen.Text = "1.0"
        '
        'txtImageBlue
        '
        Me.txtImageBlue.BackColor = System.Drawing.Color.White
        Me.txtImageBlue.ForeColor = System.Drawing.Color.Black
        Me.txtImageBlue.Location = New System.Drawing.Point(200, 122)
        Me.txtImageBlue.Name = "txtImageBlue"
        Me.txtImageBlue.ReadOnly = True
        Me.txtImageBlue.Size = New System.Drawing.Size(40, 20)
        Me.txtImageBlue.TabIndex = 10
        Me.txtImageBlue.TabStop = False
        Me.txtImageBlue.Text = "1.0"
        '
        'txtImageGamma
        '
        Me.txtImageGamma.BackColor = System.Drawing.Color.White
        Me.txtImageGamma.ForeColor = System.Drawing.Color.Black
        Me.txtImageGamma.Location = New System.Drawing.Point(200, 170)
        Me.txtImageGamma.Name = "txtImageGamma"
        Me.txtImageGamma.ReadOnly = True
        Me.txtImageGamma.Size = New System.Drawing.Size(40, 20)
        Me.txtImageGamma.TabIndex = 10
        Me.txtImageGamma.TabStop = False
        Me.txtImageGamma.Text = "1.0"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 56)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 24)
        Me.Label36.TabIndex = 16
        Me.Label36.Text = "Transparency"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbImageTransparency
        '
        Me.tbImageTransparency.AutoSize = False
        Me.tbImageTransparency.Location = New System.Drawing.Point(96, 56)
        Me.tbImageTransparency.Name = "tbImageTransparency"
        Me.tbImageTransparency.Size = New System.Drawing.Size(128, 32)
        Me.tbImageTransparency.TabIndex = 17
        Me.tbImageTransparency.Value = 10
        '
        'btnImageShow
        '
        Me.btnImageShow.Location = New System.Drawing.Point(96, 16)
        Me.btnImageShow.Name = "btnImageShow"
        Me.btnImageShow.Size = New System.Drawing.Size(64, 24)
        Me.btnImageShow.TabIndex = 14
        Me.btnImageShow.Text = "Sho&w"
        '
        'btnImageHide
        '
        Me.btnImageHide.Location = New System.Drawing.Point(176, 16)
        Me.btnImageHide.Name = "btnImageHide"
        Me.btnImageHide.Size = New System.Drawing.Size(64, 24)
        Me.btnImageHide.TabIndex = 15
        Me.btnImageHide.Text = "&Hide"
        '
        'PanelBottom
        '
        Me.PanelBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBottom.Controls.Add(Me.CheckBoxCountyQuads)
        Me.PanelBottom.Controls.Add(Me.lblServer)
        Me.PanelBottom.Controls.Add(Me.btnFade)
        Me.PanelBottom.Controls.Add(Me.NumericUpDownBuffer)
        Me.PanelBottom.Controls.Add(Me.btnViewTR)
        Me.PanelBottom.Controls.Add(Me.btnViewTRS)
        Me.PanelBottom.Controls.Add(Me.CheckBox_AlternateRoadLayer)
        Me.PanelBottom.Controls.Add(Me.btnPolyAddLine)
        Me.PanelBottom.Controls.Add(Me.btnZoomOUT)
        Me.PanelBottom.Controls.Add(Me.btnZoomIN)
        Me.PanelBottom.Controls.Add(Me.CheckBox_HideExpired)
        Me.PanelBottom.Controls.Add(Me.btnPolyAddDrawLine)
        Me.PanelBottom.Controls.Add(Me.btnPolyAddDraw)
        Me.PanelBottom.Controls.Add(Me.btnModeModify)
        Me.PanelBottom.Controls.Add(Me.CheckBox_HidePoly)
        Me.PanelBottom.Controls.Add(Me.Label23)
        Me.PanelBottom.Controls.Add(Me.btnPolySaveChanges)
        Me.PanelBottom.Controls.Add(Me.btnPolyEdit)
        Me.PanelBottom.Controls.Add(Me.btnPolyAdd)
        Me.PanelBottom.Controls.Add(Me.btnModeDateView)
        Me.PanelBottom.Controls.Add(Me.btnModeUndo)
        Me.PanelBottom.Controls.Add(Me.btnModeCopy)
        Me.PanelBottom.Controls.Add(Me.btnModeModifyRemarks)
        Me.PanelBottom.Controls.Add(Me.btnModeDelete)
        Me.PanelBottom.Controls.Add(Me.btnClearElements)
        Me.PanelBottom.Controls.Add(Me.CheckBoxCountyGrids)
        Me.PanelBottom.Controls.Add(Me.btnRevertChanges)
        Me.PanelBottom.Controls.Add(Me.btnMapLegend)
        Me.PanelBottom.Controls.Add(Me.CheckBoxGridDates)
        Me.PanelBottom.Controls.Add(Me.CheckBoxGridNames)
        Me.PanelBottom.Controls.Add(Me.btnSearchPanel)
        Me.PanelBottom.Controls.Add(Me.btnSaveChanges)
        Me.PanelBottom.Controls.Add(Me.btnZoom5)
        Me.PanelBottom.Controls.Add(Me.btnZoom4)
        Me.PanelBottom.Controls.Add(Me.btnZoom3)
        Me.PanelBottom.Controls.Add(Me.btnZoomCounty)
        Me.PanelBottom.Controls.Add(Me.btnZoom2)
        Me.PanelBottom.Controls.Add(Me.btnZoom1)
        Me.PanelBottom.Controls.Add(Me.Label2)
        Me.PanelBottom.Controls.Add(Me.btnModeMove)
        Me.PanelBottom.Controls.Add(Me.btnModeIdentify)
        Me.PanelBottom.Controls.Add(Me.btnModeIdentifyPlace)
        Me.PanelBottom.Controls.Add(Me.btnModeBullseye)
        Me.PanelBottom.Controls.Add(Me.btnModeMeasure)
        Me.PanelBottom.Controls.Add(Me.CheckBox_HideGrids)
        Me.PanelBottom.Location = New System.Drawing.Point(8, 616)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(1000, 80)
        Me.PanelBottom.TabIndex = 18
        '
        'CheckBoxCountyQuads
        '
        Me.CheckBoxCountyQuads.Location = New System.Drawing.Point(912, 2)
        Me.CheckBoxCountyQuads.Name = "CheckBoxCountyQuads"
        Me.CheckBoxCountyQuads.Size = New System.Drawing.Size(88, 16)
        Me.CheckBoxCountyQuads.TabIndex = 47
        Me.CheckBoxCountyQuads.Text = "Quad Layer"
        '
        'lblServer
        '
        Me.lblServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblServer.Enabled = False
        Me.lblServer.Location = New System.Drawing.Point(8, 56)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(152, 16)
        Me.lblServer.TabIndex = 46
        Me.lblServer.Text = "Server: ###.###.###.###"
        '
        'btnFade
        '
        Me.btnFade.Enabled = False
        Me.btnFade.Location = New System.Drawing.Point(928, 37)
        Me.btnFade.Name = "btnFade"
        Me.btnFade.Size = New System.Drawing.Size(48, 24)
        Me.btnFade.TabIndex = 45
        Me.btnFade.Text = "Fade"
        '
        'NumericUpDownBuffer
        '
        Me.NumericUpDownBuffer.Location = New System.Drawing.Point(680, 56)
        Me.NumericUpDownBuffer.Maximum = New Decimal(New Integer() {1500, 0, 0, 0})
        Me.NumericUpDownBuffer.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownBuffer.Name = "NumericUpDownBuffer"
        Me.NumericUpDownBuffer.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDownBuffer.TabIndex = 40
        Me.NumericUpDownBuffer.Value = New Decimal(New Integer() {250, 0, 0, 0})
        '
        'btnViewTR
        '
        Me.btnViewTR.Location = New System.Drawing.Point(544, 52)
        Me.btnViewTR.Name = "btnViewTR"
        Me.btnViewTR.Size = New System.Drawing.Size(32, 24)
        Me.btnViewTR.TabIndex = 34
        Me.btnViewTR.Text = "TR"
        '
        'btnViewTRS
        '
        Me.btnViewTRS.Location = New System.Drawing.Point(576, 52)
        Me.btnViewTRS.Name = "btnViewTRS"
        Me.btnViewTRS.Size = New System.Drawing.Size(40, 24)
        Me.btnViewTRS.TabIndex = 35
        Me.btnViewTRS.Text = "TRS"
        '
        'CheckBox_AlternateRoadLayer
        '
        Me.CheckBox_AlternateRoadLayer.Location = New System.Drawing.Point(912, 18)
        Me.CheckBox_AlternateRoadLayer.Name = "CheckBox_AlternateRoadLayer"
        Me.CheckBox_AlternateRoadLayer.Size = New System.Drawing.Size(88, 16)
        Me.CheckBox_AlternateRoadLayer.TabIndex = 0
        Me.CheckBox_AlternateRoadLayer.Text = "New Roads"
        '
        'btnPolyAddLine
        '
        Me.btnPolyAddLine.Location = New System.Drawing.Point(288, 28)
        Me.btnPolyAddLine.Name = "btnPolyAddLine"
        Me.btnPolyAddLine.Size = New System.Drawing.Size(56, 24)
        Me.btnPolyAddLine.TabIndex = 14
        Me.btnPolyAddLine.Text = "P-Line"
        '
        'btnZoomOUT
        '
        Me.btnZoomOUT.Location = New System.Drawing.Point(632, 28)
        Me.btnZoomOUT.Name = "btnZoomOUT"
        Me.btnZoomOUT.Size = New System.Drawing.Size(32, 24)
        Me.btnZoomOUT.TabIndex = 33
        Me.btnZoomOUT.Text = "Out"
        '
        'btnZoomIN
        '
        Me.btnZoomIN.Location = New System.Drawing.Point(600, 28)
        Me.btnZoomIN.Name = "btnZoomIN"
        Me.btnZoomIN.Size = New System.Drawing.Size(32, 24)
        Me.btnZoomIN.TabIndex = 32
        Me.btnZoomIN.Text = "In"
        '
        'CheckBox_HideExpired
        '
        Me.CheckBox_HideExpired.Checked = True
        Me.CheckBox_HideExpired.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_HideExpired.Location = New System.Drawing.Point(808, 34)
        Me.CheckBox_HideExpired.Name = "CheckBox_HideExpired"
        Me.CheckBox_HideExpired.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox_HideExpired.TabIndex = 44
        Me.CheckBox_HideExpired.Text = "&Hide Expired"
        '
        'btnPolyAddDrawLine
        '
        Me.btnPolyAddDrawLine.Location = New System.Drawing.Point(232, 52)
        Me.btnPolyAddDrawLine.Name = "btnPolyAddDrawLine"
        Me.btnPolyAddDrawLine.Size = New System.Drawing.Size(56, 24)
        Me.btnPolyAddDrawLine.TabIndex = 12
        Me.btnPolyAddDrawLine.Text = "L-Draw"
        '
        'btnPolyAddDraw
        '
        Me.btnPolyAddDraw.Location = New System.Drawing.Point(232, 28)
        Me.btnPolyAddDraw.Name = "btnPolyAddDraw"
        Me.btnPolyAddDraw.Size = New System.Drawing.Size(56, 24)
        Me.btnPolyAddDraw.TabIndex = 11
        Me.btnPolyAddDraw.Text = "P-Draw"
        '
        'btnModeModify
        '
        Me.btnModeModify.Location = New System.Drawing.Point(344, 28)
        Me.btnModeModify.Name = "btnModeModify"
        Me.btnModeModify.Size = New System.Drawing.Size(56, 24)
        Me.btnModeModify.TabIndex = 17
        Me.btnModeModify.Text = "Modify"
        '
        'CheckBox_HidePoly
        '
        Me.CheckBox_HidePoly.Location = New System.Drawing.Point(696, 34)
        Me.CheckBox_HidePoly.Name = "CheckBox_HidePoly"
        Me.CheckBox_HidePoly.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox_HidePoly.TabIndex = 42
        Me.CheckBox_HidePoly.Text = "Hide &Polygons"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(744, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 20)
        Me.Label23.TabIndex = 39
        Me.Label23.Text = "Buffer"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPolySaveChanges
        '
        Me.btnPolySaveChanges.Enabled = False
        Me.btnPolySaveChanges.Location = New System.Drawing.Point(176, 52)
        Me.btnPolySaveChanges.Name = "btnPolySaveChanges"
        Me.btnPolySaveChanges.Size = New System.Drawing.Size(40, 24)
        Me.btnPolySaveChanges.TabIndex = 9
        Me.btnPolySaveChanges.Text = "Save"
        '
        'btnPolyEdit
        '
        Me.btnPolyEdit.Location = New System.Drawing.Point(176, 28)
        Me.btnPolyEdit.Name = "btnPolyEdit"
        Me.btnPolyEdit.Size = New System.Drawing.Size(56, 24)
        Me.btnPolyEdit.TabIndex = 8
        Me.btnPolyEdit.Text = "Edit"
        '
        'btnPolyAdd
        '
        Me.btnPolyAdd.Location = New System.Drawing.Point(232, 4)
        Me.btnPolyAdd.Name = "btnPolyAdd"
        Me.btnPolyAdd.Size = New System.Drawing.Size(56, 24)
        Me.btnPolyAdd.TabIndex = 10
        Me.btnPolyAdd.Text = "Poly"
        '
        'btnModeDateView
        '
        Me.btnModeDateView.Location = New System.Drawing.Point(472, 52)
        Me.btnModeDateView.Name = "btnModeDateView"
        Me.btnModeDateView.Size = New System.Drawing.Size(64, 24)
        Me.btnModeDateView.TabIndex = 25
        Me.btnModeDateView.Text = "DateView"
        '
        'btnModeUndo
        '
        Me.btnModeUndo.Location = New System.Drawing.Point(344, 52)
        Me.btnModeUndo.Name = "btnModeUndo"
        Me.btnModeUndo.Size = New System.Drawing.Size(56, 24)
        Me.btnModeUndo.TabIndex = 18
        Me.btnModeUndo.Text = "Undo"
        '
        'btnModeCopy
        '
        Me.btnModeCopy.Location = New System.Drawing.Point(288, 52)
        Me.btnModeCopy.Name = "btnModeCopy"
        Me.btnModeCopy.Size = New System.Drawing.Size(56, 24)
        Me.btnModeCopy.TabIndex = 15
        Me.btnModeCopy.Text = "Copy"
        '
        'btnModeModifyRemarks
        '
        Me.btnModeModifyRemarks.Location = New System.Drawing.Point(344, 4)
        Me.btnModeModifyRemarks.Name = "btnModeModifyRemarks"
        Me.btnModeModifyRemarks.Size = New System.Drawing.Size(56, 24)
        Me.btnModeModifyRemarks.TabIndex = 16
        Me.btnModeModifyRemarks.Text = "Remark"
        '
        'btnModeDelete
        '
        Me.btnModeDelete.Location = New System.Drawing.Point(288, 4)
        Me.btnModeDelete.Name = "btnModeDelete"
        Me.btnModeDelete.Size = New System.Drawing.Size(56, 24)
        Me.btnModeDelete.TabIndex = 13
        Me.btnModeDelete.Text = "&Delete"
        '
        'btnClearElements
        '
        Me.btnClearElements.Location = New System.Drawing.Point(616, 52)
        Me.btnClearElements.Name = "btnClearElements"
        Me.btnClearElements.Size = New System.Drawing.Size(48, 24)
        Me.btnClearElements.TabIndex = 36
        Me.btnClearElements.Text = "Clear"
        '
        'CheckBoxCountyGrids
        '
        Me.CheckBoxCountyGrids.Location = New System.Drawing.Point(808, 2)
        Me.CheckBoxCountyGrids.Name = "CheckBoxCountyGrids"
        Me.CheckBoxCountyGrids.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxCountyGrids.TabIndex = 41
        Me.CheckBoxCountyGrids.Text = "County Grids"
        '
        'btnRevertChanges
        '
        Me.btnRevertChanges.Location = New System.Drawing.Point(80, 28)
        Me.btnRevertChanges.Name = "btnRevertChanges"
        Me.btnRevertChanges.Size = New System.Drawing.Size(56, 24)
        Me.btnRevertChanges.TabIndex = 4
        Me.btnRevertChanges.Text = "Revert"
        '
        'btnMapLegend
        '
        Me.btnMapLegend.Location = New System.Drawing.Point(8, 28)
        Me.btnMapLegend.Name = "btnMapLegend"
        Me.btnMapLegend.Size = New System.Drawing.Size(64, 24)
        Me.btnMapLegend.TabIndex = 1
        Me.btnMapLegend.Text = "Legend .."
        '
        'CheckBoxGridDates
        '
        Me.CheckBoxGridDates.Location = New System.Drawing.Point(696, 18)
        Me.CheckBoxGridDates.Name = "CheckBoxGridDates"
        Me.CheckBoxGridDates.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxGridDates.TabIndex = 38
        Me.CheckBoxGridDates.Text = "Show Extra"
        '
        'CheckBoxGridNames
        '
        Me.CheckBoxGridNames.Location = New System.Drawing.Point(696, 2)
        Me.CheckBoxGridNames.Name = "CheckBoxGridNames"
        Me.CheckBoxGridNames.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxGridNames.TabIndex = 37
        Me.CheckBoxGridNames.Text = "Show Names"
        '
        'btnSearchPanel
        '
        Me.btnSearchPanel.Location = New System.Drawing.Point(8, 4)
        Me.btnSearchPanel.Name = "btnSearchPanel"
        Me.btnSearchPanel.Size = New System.Drawing.Size(64, 24)
        Me.btnSearchPanel.TabIndex = 0
        Me.btnSearchPanel.Text = "&Search"
        '
        'btnSaveChanges
        '
        Me.btnSaveChanges.Location = New System.Drawing.Point(80, 4)
        Me.btnSaveChanges.Name = "btnSaveChanges"
        Me.btnSaveChanges.Size = New System.Drawing.Size(56, 24)
        Me.btnSaveChanges.TabIndex = 3
        Me.btnSaveChanges.Text = "Post"
        '
        'btnZoom5
        '
        Me.btnZoom5.Location = New System.Drawing.Point(640, 4)
        Me.btnZoom5.Name = "btnZoom5"
        Me.btnZoom5.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom5.TabIndex = 30
        Me.btnZoom5.Text = "5"
        '
        'btnZoom4
        '
        Me.btnZoom4.Location = New System.Drawing.Point(616, 4)
        Me.btnZoom4.Name = "btnZoom4"
        Me.btnZoom4.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom4.TabIndex = 29
        Me.btnZoom4.Text = "4"
        '
        'btnZoom3
        '
        Me.btnZoom3.Location = New System.Drawing.Point(592, 4)
        Me.btnZoom3.Name = "btnZoom3"
        Me.btnZoom3.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom3.TabIndex = 28
        Me.btnZoom3.Text = "3"
        '
        'btnZoomCounty
        '
        Me.btnZoomCounty.Location = New System.Drawing.Point(544, 28)
        Me.btnZoomCounty.Name = "btnZoomCounty"
        Me.btnZoomCounty.Size = New System.Drawing.Size(56, 24)
        Me.btnZoomCounty.TabIndex = 31
        Me.btnZoomCounty.Text = "&County"
        '
        'btnZoom2
        '
        Me.btnZoom2.Location = New System.Drawing.Point(568, 4)
        Me.btnZoom2.Name = "btnZoom2"
        Me.btnZoom2.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom2.TabIndex = 27
        Me.btnZoom2.Text = "2"
        '
        'btnZoom1
        '
        Me.btnZoom1.Location = New System.Drawing.Point(544, 4)
        Me.btnZoom1.Name = "btnZoom1"
        Me.btnZoom1.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom1.TabIndex = 26
        Me.btnZoom1.Text = "1"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(176, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "MODE:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnModeMove
        '
        Me.btnModeMove.Location = New System.Drawing.Point(408, 4)
        Me.btnModeMove.Name = "btnModeMove"
        Me.btnModeMove.Size = New System.Drawing.Size(64, 24)
        Me.btnModeMove.TabIndex = 20
        Me.btnModeMove.Text = "&Move"
        '
        'btnModeIdentify
        '
        Me.btnModeIdentify.Location = New System.Drawing.Point(472, 4)
        Me.btnModeIdentify.Name = "btnModeIdentify"
        Me.btnModeIdentify.Size = New System.Drawing.Size(64, 24)
        Me.btnModeIdentify.TabIndex = 23
        Me.btnModeIdentify.Text = "Near"
        '
        'btnModeIdentifyPlace
        '
        Me.btnModeIdentifyPlace.Location = New System.Drawing.Point(472, 28)
        Me.btnModeIdentifyPlace.Name = "btnModeIdentifyPlace"
        Me.btnModeIdentifyPlace.Size = New System.Drawing.Size(64, 24)
        Me.btnModeIdentifyPlace.TabIndex = 24
        Me.btnModeIdentifyPlace.Text = "Place"
        '
        'btnModeBullseye
        '
        Me.btnModeBullseye.Location = New System.Drawing.Point(408, 28)
        Me.btnModeBullseye.Name = "btnModeBullseye"
        Me.btnModeBullseye.Size = New System.Drawing.Size(64, 24)
        Me.btnModeBullseye.TabIndex = 21
        Me.btnModeBullseye.Text = "Bullseye"
        '
        'btnModeMeasure
        '
        Me.btnModeMeasure.Location = New System.Drawing.Point(408, 52)
        Me.btnModeMeasure.Name = "btnModeMeasure"
        Me.btnModeMeasure.Size = New System.Drawing.Size(64, 24)
        Me.btnModeMeasure.TabIndex = 22
        Me.btnModeMeasure.Text = "Measure"
        '
        'CheckBox_HideGrids
        '
        Me.CheckBox_HideGrids.Checked = True
        Me.CheckBox_HideGrids.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_HideGrids.Location = New System.Drawing.Point(808, 18)
        Me.CheckBox_HideGrids.Name = "CheckBox_HideGrids"
        Me.CheckBox_HideGrids.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox_HideGrids.TabIndex = 43
        Me.CheckBox_HideGrids.Text = "&Hide Grids"
        '
        'Timer_LockRefresh
        '
        Me.Timer_LockRefresh.Enabled = True
        Me.Timer_LockRefresh.Interval = 60000
        '
        'QuickMapPolyEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1012, 715)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Map)
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(1280, 1024)
        Me.MinimumSize = New System.Drawing.Size(1020, 742)
        Me.Name = "QuickMapPolyEdit"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Member Polygon Maintenance"
        Me.PanelLeft.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabStreet.ResumeLayout(False)
        Me.TabLatLong.ResumeLayout(False)
        Me.TabDates.ResumeLayout(False)
        Me.TabReports.ResumeLayout(False)
        Me.tabFlags.ResumeLayout(False)
        Me.TabIntersection.ResumeLayout(False)
        Me.TabPageOrtho.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.tbImageRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbImageGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbImageBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbImageGamma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbImageTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBottom.ResumeLayout(False)
        CType(Me.NumericUpDownBuffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
