' Shows which member polygon selections have changed, splitting the one dictionary
' m_Data.m_MemberPoly into two lists: entries that already existed and are flagged modified go to
' ListViewModified, and entries that are new selections go to ListViewNew. The Load handler builds
' both column sets, adding a Remarks column only when m_Data.m_bPolygonRemarks is set. It hides
' the Accept button when m_bCancelButtonOnly is set, then calls Populate_Modified and
' Populate_New. Callers must assign m_Data and the three colors before the form loads, because
' Load reads m_Data straight away. Each row's status cell is labeled and colored from
' PolygonSelection.GetStatus evaluated against the current time.
Imports MemberPolyMaint.PolyMap
Partial Public Class QuickMapViewPolygonChanges

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Nothing until a caller assigns it; Load and both populate routines dereference it without
    ''' checking, so it must be set before the form is shown.
    ''' </summary>
    Public m_Data As FormLoadDataParams = Nothing
    ''' <summary>
    ''' Defaults to True, which disables and hides Accept on load; set it to False before showing
    ''' the form to keep Accept available.
    ''' </summary>
    Public m_bCancelButtonOnly As Boolean = True
    ''' <summary>
    ''' Background of the status cell for new selections that are not expired.
    ''' </summary>
    Public m_Color_New_Polygon As Drawing.Color
    ''' <summary>
    ''' Background of the status cell for existing selections that are not expired.
    ''' </summary>
    Public m_Color_Existing_Polygon As Drawing.Color
    ''' <summary>
    ''' Background of the status cell for expired selections in either list.
    ''' </summary>
    Public m_Color_Expired_Polygon As Drawing.Color

    ''' <summary>
    ''' Columns go in first because each populate routine appends subitems in column order. The
    ''' Remarks column and the remarks subitem are gated on the same flag, so changing one without
    ''' the other would shift or drop cells.
    ''' </summary>
    Private Sub QuickMapViewPolygonChanges_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Widths are in pixels; only the modified list carries a leading PID column.
        Me.ListViewModified.Columns.Add("PID", 132, HorizontalAlignment.Left)
        Me.ListViewModified.Columns.Add("Polygon Name", 132, HorizontalAlignment.Left)
        Me.ListViewModified.Columns.Add("Effective", 132, HorizontalAlignment.Left)
        Me.ListViewModified.Columns.Add("Expires", 132, HorizontalAlignment.Left)
        Me.ListViewModified.Columns.Add("Status", 60, HorizontalAlignment.Left)
        If (Me.m_Data.m_bPolygonRemarks) Then
            Me.ListViewModified.Columns.Add("Remarks", 132, HorizontalAlignment.Left)
        End If
        Me.ListViewNew.Columns.Add("Polygon Name", 132, HorizontalAlignment.Left)
        Me.ListViewNew.Columns.Add("Effective", 132, HorizontalAlignment.Left)
        Me.ListViewNew.Columns.Add("Expires", 132, HorizontalAlignment.Left)
        Me.ListViewNew.Columns.Add("Status", 60, HorizontalAlignment.Left)
        If (Me.m_Data.m_bPolygonRemarks) Then
            Me.ListViewNew.Columns.Add("Remarks", 132, HorizontalAlignment.Left)
        End If
        If (Me.m_bCancelButtonOnly) Then
            Me.btnAccept.Enabled = False
            Me.btnAccept.Visible = False
        End If
        Call Me.Populate_Modified()
        Call Me.Populate_New()
    End Sub

    ''' <summary>
    ''' Takes Date.Now once so every row is judged against the same instant. It then adds one row
    ''' per entry that is not a new selection and has its modified flag set, in the dictionary's
    ''' enumeration order.
    ''' </summary>
    Private Sub Populate_Modified()
        Dim oCurrent_Date As Date = Date.Now
        Dim DictionaryEntry As DictionaryEntry
        For Each DictionaryEntry In Me.m_Data.m_MemberPoly
            Dim Polygon As PolygonSelection = DictionaryEntry.Value
            If (Polygon.m_bNewSelection = False) Then
                If (Polygon.m_bModified) Then
                    Dim szPID As String = Polygon.m_nPolygonID.ToString
                    ' Negative IDs display as (N/A): -1 shows (N/A), while 0 and 42 show their
                    ' digits.
                    If (Polygon.m_nPolygonID < 0) Then
                        szPID = "(N/A)"
                    End If
                    Dim listitem As ListViewItem = Me.ListViewModified.Items.Add(szPID)
                    Dim listsubitem As ListViewItem.ListViewSubItem
                    ' Without this the row style would override the per-cell colors set on the
                    ' status subitem below.
                    listitem.UseItemStyleForSubItems = False
                    listitem.SubItems.Add(Polygon.m_Polygon.Name)
                    listitem.SubItems.Add(Polygon.m_dtBirth.ToString)
                    ' Any expiry in year 2050 or later is treated as no expiry: a 2049 date prints
                    ' in full, a 2050 date prints Never.
                    If (Polygon.m_dtDeath.Year < 2050) Then
                        listitem.SubItems.Add(Polygon.m_dtDeath.ToString)
                    Else
                        listitem.SubItems.Add("Never")
                    End If
                    ' Only the Existing_ statuses are matched; any other result, such as a New_
                    ' status, shows [UNKNOWN] in red on white.
                    Select Case Polygon.GetStatus(oCurrent_Date)
                        Case PolygonSelection.PolygonStatus.Existing_Expired
                            listsubitem = listitem.SubItems.Add("Expired")
                            listsubitem.BackColor = Me.m_Color_Expired_Polygon
                            listsubitem.ForeColor = Drawing.Color.Yellow
                        Case PolygonSelection.PolygonStatus.Existing_Alive
                            listsubitem = listitem.SubItems.Add("Active")
                            listsubitem.BackColor = Me.m_Color_Existing_Polygon
                            listsubitem.ForeColor = Drawing.Color.Yellow
                        Case PolygonSelection.PolygonStatus.Existing_Alive_Will_Expire
                            listsubitem = listitem.SubItems.Add("Active (+Expire)")
                            listsubitem.BackColor = Me.m_Color_Existing_Polygon
                            listsubitem.ForeColor = Drawing.Color.Yellow
                        Case PolygonSelection.PolygonStatus.Existing_BeforeBirth
                            listsubitem = listitem.SubItems.Add("Future")
                            listsubitem.BackColor = Me.m_Color_Existing_Polygon
                            listsubitem.ForeColor = Drawing.Color.Yellow
                        Case PolygonSelection.PolygonStatus.Existing_BeforeBirth_Will_Expire
                            listsubitem = listitem.SubItems.Add("Future (+Expire)")
                            listsubitem.BackColor = Me.m_Color_Existing_Polygon
                            listsubitem.ForeColor = Drawing.Color.Yellow
                        Case Else
                            listsubitem = listitem.SubItems.Add("[UNKNOWN]")
                            listsubitem.BackColor = Drawing.Color.White
                            listsubitem.ForeColor = Drawing.Color.Red
                    End Select
                    ' Appended last so it falls under the Remarks column that Load added under the
                    ' same flag.
                    If (Me.m_Data.m_bPolygonRemarks) Then
                        listitem.SubItems.Add(Polygon.m_szRemark)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Populate_Modified without the PID column, listing every entry marked as a new
    ''' selection regardless of its modified flag.
    ''' </summary>
    Private Sub Populate_New()
        Dim oCurrent_Date As Date = Date.Now
        Dim DictionaryEntry As DictionaryEntry
        Dim Polygon As PolygonSelection = Nothing
        For Each DictionaryEntry In Me.m_Data.m_MemberPoly
            Polygon = Nothing
            Polygon = DictionaryEntry.Value
            If (Polygon.m_bNewSelection) Then
                Dim listitem As ListViewItem = Me.ListViewNew.Items.Add(Polygon.m_Polygon.Name)
                Dim listsubitem As ListViewItem.ListViewSubItem
                listitem.UseItemStyleForSubItems = False
                listitem.SubItems.Add(Polygon.m_dtBirth.ToString)
                If (Polygon.m_dtDeath.Year < 2050) Then
                    listitem.SubItems.Add(Polygon.m_dtDeath.ToString)
                Else
                    listitem.SubItems.Add("Never")
                End If
                ' Only the New_ statuses are matched here, so an Existing_ status would show
                ' [UNKNOWN]; expired rows take the expired color, all others the new-polygon
                ' color.
                Select Case Polygon.GetStatus(oCurrent_Date)
                    Case PolygonSelection.PolygonStatus.New_Expired
                        listsubitem = listitem.SubItems.Add("Expired")
                        listsubitem.BackColor = Me.m_Color_Expired_Polygon
                        listsubitem.ForeColor = Drawing.Color.Yellow
                    Case PolygonSelection.PolygonStatus.New_Alive
                        listsubitem = listitem.SubItems.Add("Active")
                        listsubitem.BackColor = Me.m_Color_New_Polygon
                        listsubitem.ForeColor = Drawing.Color.Yellow
                    Case PolygonSelection.PolygonStatus.New_Alive_Will_Expire
                        listsubitem = listitem.SubItems.Add("Active (+Expire)")
                        listsubitem.BackColor = Me.m_Color_New_Polygon
                        listsubitem.ForeColor = Drawing.Color.Yellow
                    Case PolygonSelection.PolygonStatus.New_BeforeBirth
                        listsubitem = listitem.SubItems.Add("Future")
                        listsubitem.BackColor = Me.m_Color_New_Polygon
                        listsubitem.ForeColor = Drawing.Color.Yellow
                    Case PolygonSelection.PolygonStatus.New_BeforeBirth_Will_Expire
                        listsubitem = listitem.SubItems.Add("Future (+Expire)")
                        listsubitem.BackColor = Me.m_Color_New_Polygon
                        listsubitem.ForeColor = Drawing.Color.Yellow
                    Case Else
                        listsubitem = listitem.SubItems.Add("[UNKNOWN]")
                        listsubitem.BackColor = Drawing.Color.White
                        listsubitem.ForeColor = Drawing.Color.Red
                End Select
                If (Me.m_Data.m_bPolygonRemarks) Then
                    listitem.SubItems.Add(Polygon.m_szRemark)
                End If
            End If
        Next
    End Sub
End Class
