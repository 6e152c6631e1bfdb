' Groups the polygons in m_Data.m_MemberPoly by their effective and expires dates and shows one
' list row for each distinct pair, with a count of its polygons. The user stages new dates for the
' selected rows through FormPolygonManageModify. Staged values live only in the third and fourth
' list columns until the form closes with OK. Then, after a confirmation prompt,
' MAKE_MODIFICATIONS writes them into the PolygonSelection objects. The caller must set m_Data and
' m_GS_EffectiveNow before showing the form, because Load reads both. The date-to-label rule is
' repeated in three methods and must stay identical, since rows and polygons are matched by that
' text.
#Region " FORM PolygonManage "
Public Class FormPolygonManage
    Inherits System.Windows.Forms.Form
    ' ############################################################################
    ' DIALOG INPUT VARIABLE
    ' ############################################################################
    Public m_Data As FormLoadDataParams = Nothing
    ''' <summary>
    ''' A birth date exactly equal to this value is labelled "&lt;Effective Now&gt;". It also seeds
    ''' every SelectionAttributeModification the form creates.
    ''' </summary>
    Public m_GS_EffectiveNow As DateTime

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Columns must exist before rows are added, and UpdateUI needs the rows to set the button
    ''' states.
    ''' </summary>
    Private Sub FormPolygonManage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitControls()
        Call InitControlData()
        Call UpdateUI()
    End Sub

    Private Sub UpdateUI()
        btnModify.Enabled = (ListView_Effective.SelectedItems.Count > 0)

        ' OK is enabled only when at least one row has a staged change in column 2 or 3.
        Dim bCanUpdate As Boolean = False
        For Each lvi As ListViewItem In ListView_Effective.Items
            If (lvi.SubItems(2).Text <> "<No Change>") Or (lvi.SubItems(3).Text <> "<No Change>") Then
                bCanUpdate = True : Exit For
            End If
        Next
        btnOK.Enabled = bCanUpdate
    End Sub

    Private Sub InitControls()
        ListView_Effective.Columns.Add("Effective Date", 80, HorizontalAlignment.Left)
        ListView_Effective.Columns.Add("Expires Date", 80, HorizontalAlignment.Left)
        ListView_Effective.Columns.Add("New Effective Date", 80, HorizontalAlignment.Left)
        ListView_Effective.Columns.Add("New Expires Date", 80, HorizontalAlignment.Left)
        ListView_Effective.Columns.Add("Polygons", 80, HorizontalAlignment.Left)
    End Sub

    Private Sub InitControlData()
        Dim DE As DictionaryEntry
        Dim PS As PolygonSelection
        ' Holds distinct "birth,death" keys; 64 is only the starting capacity.
        Dim arrStrings As New ArrayList(64)

        ' #######################################################
        ' Load the items.
        ' #######################################################
        For Each DE In m_Data.m_MemberPoly
            PS = CType(DE.Value, PolygonSelection)

            Dim szBIRTH = ""
            If (PS.m_dtBirth = m_GS_EffectiveNow) Then
                szBIRTH = "<Effective Now>"
            Else
                szBIRTH = PS.m_dtBirth.ToString("yyyy-MM-dd")
            End If

            Dim szDEATH = ""
            ' Any expiry in year 2050 or later counts as never expiring, so the 2050-01-01 value
            ' that MAKE_MODIFICATIONS writes for "never" reads back as "<Never Expires>".
            If (PS.m_dtDeath.Year >= 2050) Then
                szDEATH = "<Never Expires>"
            Else
                szDEATH = PS.m_dtDeath.ToString("yyyy-MM-dd")
            End If

            ' Example key: "2021-03-01,<Never Expires>". The Contains check keeps one row per key
            ' however many polygons share it.
            Dim szBIRTHDEATH = String.Format("{0},{1}", szBIRTH, szDEATH)
            If (arrStrings.Contains(szBIRTHDEATH) = False) Then arrStrings.Add(szBIRTHDEATH)
        Next
        ' Sorted as strings, so rows with yyyy-MM-dd dates appear in date order among themselves.
        arrStrings.Sort()

        For Each sz As String In arrStrings
            ' Splitting on the comma is sound because neither the labels nor the yyyy-MM-dd format
            ' contain one.
            Dim aFields = sz.Split(","c)
            Dim LVI As ListViewItem = ListView_Effective.Items.Add(aFields(0))
            LVI.SubItems.Add(aFields(1))
            LVI.SubItems.Add("<No Change>")
            LVI.SubItems.Add("<No Change>")
            ' Each row rescans every polygon, so loading costs rows times polygons.
            LVI.SubItems.Add(COUNT_POLY_BY_DATE(aFields(0), aFields(1)).ToString)
            ' The Tag keeps the original key, so polygons can still be matched after columns 2 and
            ' 3 are edited.
            LVI.Tag = sz
        Next

        ' #######################################################
        ' Set the column width to the header width.
        ' #######################################################
        Dim CH As ColumnHeader
        For Each CH In ListView_Effective.Columns
            CH.Width = -2
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds each polygon's key with the same labelling rule as InitControlData and counts exact
    ''' matches with the requested pair. The count is 0 if none match.
    ''' </summary>
    Private Function COUNT_POLY_BY_DATE(ByRef szBIRTH As String, ByRef szDEATH As String) As Integer
        COUNT_POLY_BY_DATE = 0

        Dim szREQUEST = String.Format("{0},{1}", szBIRTH, szDEATH)
        Dim DE As DictionaryEntry
        Dim PS As PolygonSelection
        For Each DE In m_Data.m_MemberPoly
            PS = CType(DE.Value, PolygonSelection)
            Dim szBIRTH_TEST = ""
            If (PS.m_dtBirth = m_GS_EffectiveNow) Then
                szBIRTH_TEST = "<Effective Now>"
            Else
                szBIRTH_TEST = PS.m_dtBirth.ToString("yyyy-MM-dd")
            End If

            Dim szDEATH_TEST = ""
            If (PS.m_dtDeath.Year >= 2050) Then
                szDEATH_TEST = "<Never Expires>"
            Else
                szDEATH_TEST = PS.m_dtDeath.ToString("yyyy-MM-dd")
            End If
            Dim szBIRTHDEATH = String.Format("{0},{1}", szBIRTH_TEST, szDEATH_TEST)

            If (szBIRTHDEATH = szREQUEST) Then COUNT_POLY_BY_DATE += 1
        Next

        Return COUNT_POLY_BY_DATE
    End Function

    ''' <summary>
    ''' Passes the four trimmed cell texts; SetAttributes decides how labels such as "&lt;No
    ''' Change&gt;" are read.
    ''' </summary>
    Private Sub HELPER_LVI_TO_MOD(ByRef LVI As ListViewItem, ByRef MODS As SelectionAttributeModification)
        Dim szCurrEffDate As String = LVI.SubItems(0).Text.Trim
        Dim szCurrExpDate As String = LVI.SubItems(1).Text.Trim
        Dim szNewEffDate As String = LVI.SubItems(2).Text.Trim
        Dim szNewExpDate As String = LVI.SubItems(3).Text.Trim
        MODS.SetAttributes(szCurrEffDate, szCurrExpDate, szNewEffDate, szNewExpDate)
    End Sub
    Private Sub HELPER_MOD_TO_LVI(ByRef MODS As SelectionAttributeModification, ByRef LVI As ListViewItem)
        ' These defaults reach the cells unless GetAttributes assigns the ByRef arguments.
        Dim szNewEffDate As String = "<No Change>"
        Dim szNewExpDate As String = "<No Change>"
        MODS.GetAttributes(szNewEffDate, szNewExpDate)
        LVI.SubItems(2).Text = szNewEffDate
        LVI.SubItems(3).Text = szNewExpDate
    End Sub

    Private Sub btnModify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim MODS_PREVIOUS As SelectionAttributeModification = Nothing
        ' Only a single selected row prefills the dialog with its staged values. With several rows
        ' selected, the dialog starts from a fresh modification.
        If (ListView_Effective.SelectedItems.Count = 1) Then  ' SELECT IN ROW INSTEAD
            Dim LVI As ListViewItem = ListView_Effective.SelectedItems(0)
            MODS_PREVIOUS = New SelectionAttributeModification(m_GS_EffectiveNow)
            Call HELPER_LVI_TO_MOD(LVI, MODS_PREVIOUS)
        End If

        Dim frmModify As New FormPolygonManageModify()
        frmModify.m_Mod = New SelectionAttributeModification(m_GS_EffectiveNow)
        If (MODS_PREVIOUS IsNot Nothing) Then frmModify.m_Mod.CopyFrom(MODS_PREVIOUS)

        ' The one modification is written to every selected row. Cancelling leaves the rows
        ' unchanged, and UpdateUI runs in either case.
        If (frmModify.ShowDialog(Me) = DialogResult.OK) Then  ' APPLY MODIFICATIONS
            Dim LVI As ListViewItem
            For Each LVI In ListView_Effective.SelectedItems
                Call HELPER_MOD_TO_LVI(frmModify.m_Mod, LVI)
            Next
        End If

        frmModify.Dispose()
        frmModify = Nothing

        Call UpdateUI()
    End Sub

    Private Sub ListView_Effective_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ListView_Effective.SelectedIndexChanged
        Call UpdateUI()
    End Sub

    Private Sub FormPolygonManage_Closing(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only an OK close asks for confirmation. Answering No cancels the close so the user can
        ' keep editing. Yes applies the changes before the form goes away.
        If (Me.DialogResult = Windows.Forms.DialogResult.OK) Then
            If (MsgBox("Please confirm you would like to effect the modifications.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm Operation") = MsgBoxResult.No) Then
                e.Cancel = True
            Else
                Dim PolyMods As Integer = MAKE_MODIFICATIONS()
                MsgBox(String.Format("OK: {0} polygons were affected by the modification.", PolyMods), MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Changes Made")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies every row's staged dates to the matching polygons and returns how many distinct
    ''' polygons changed. Each changed polygon also gets m_bModified set.
    ''' </summary>
    Friend Function MAKE_MODIFICATIONS() As Integer
        Dim MODS As New SelectionAttributeModification(m_GS_EffectiveNow)

        MAKE_MODIFICATIONS = 0 ' POLYGONS MODIFIED

        Dim LVI As ListViewItem
        ' A polygon changed by one row keeps out of the rows after it, whose dates it may now have.
        Dim htModified As New Hashtable
        For Each LVI In ListView_Effective.Items
            ' MODS is reused and refilled from each row before its flags are tested. Rows with no
            ' staged change are skipped.
            Call HELPER_LVI_TO_MOD(LVI, MODS)
            If (MODS.m_bSetNewEffectiveDate Or MODS.m_bSetNewExpiresDate) Then
                Dim DE As DictionaryEntry
                ' Matching uses the Tag key, not the visible cells, which may hold edited text.
                Dim szLVI_BIRTHDEATH As String = CType(LVI.Tag, String)
                For Each DE In m_Data.m_MemberPoly
                    Dim PS As PolygonSelection = CType(DE.Value, PolygonSelection)

                    Dim szBIRTH = ""
                    If (PS.m_dtBirth = m_GS_EffectiveNow) Then
                        szBIRTH = "<Effective Now>"
                    Else
                        szBIRTH = PS.m_dtBirth.ToString("yyyy-MM-dd")
                    End If

                    Dim szDEATH = ""
                    If (PS.m_dtDeath.Year >= 2050) Then
                        szDEATH = "<Never Expires>"
                    Else
                        szDEATH = PS.m_dtDeath.ToString("yyyy-MM-dd")
                    End If

                    Dim szBIRTHDEATH = String.Format("{0},{1}", szBIRTH, szDEATH)
                    ' Example: row A moves polygons from "2020-01-01,<Never Expires>" to effective
                    ' 2021-01-01, and a later row B covers "2021-01-01,<Never Expires>". Without
                    ' this check, B would move A's polygons again.
                    If (szLVI_BIRTHDEATH = szBIRTHDEATH) And Not htModified.ContainsKey(DE.Key) Then
                        Dim bPolygonModified As Boolean = False
                        If (MODS.m_bSetNewEffectiveDate) Then
                            ' Either date field can change alone. A field whose flag is clear
                            ' keeps its old value.
                            If (MODS.m_bNewEffectiveDateIsNow) Then
                                PS.m_dtBirth = m_GS_EffectiveNow
                                PS.m_bModified = True
                            Else
                                PS.m_dtBirth = MODS.m_dtNewEffectiveDate
                                PS.m_bModified = True
                            End If
                            bPolygonModified = True
                        End If
                        If (MODS.m_bSetNewExpiresDate) Then
                            If (MODS.m_bNewExpiresDateIsNever) Then
                                ' The year-2050 value is the never-expires marker read back by the
                                ' >= 2050 test.
                                PS.m_dtDeath = New DateTime(2050, 1, 1, 1, 1, 1)
                                PS.m_bModified = True
                            Else
                                PS.m_dtDeath = MODS.m_dtNewExpiresDate
                                PS.m_bModified = True
                            End If
                            bPolygonModified = True
                        End If
                        ' In a single-line If, both statements after Then run only when the
                        ' polygon changed. Each polygon is therefore counted once and shielded
                        ' from later rows.
                        If (bPolygonModified = True) Then MAKE_MODIFICATIONS += 1 : htModified(DE.Key) = True
                    End If
                Next
            End If
        Next
    End Function

#End Region

End Class
#End Region
