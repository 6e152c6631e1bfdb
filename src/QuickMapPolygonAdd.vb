''' <summary>
''' Dialog for a polygon's name, remarks and effective/expiry dates; the caller sets the public
''' fields before showing it and reads m_szPolygonName, m_szPolygonRemark, m_dtEffectiveDate and
''' m_dtExpireDate after OK.
''' </summary>
Public Class QuickMapPolygonAdd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Form Variables, open declarations
    Public m_bNewPoly As Boolean = False
    ''' <summary>
    ''' Captured once when the form is created; every "now" comparison and default uses this fixed
    ''' instant, not the time OK is clicked.
    ''' </summary>
    Public m_GS_EffectiveNow As Date = Now
    Public m_GS_New_EffectiveDate As Date = Now
    Public m_bGS_New_EffectiveDateIsNow As Boolean = True
    Public m_GS_New_ExpireDate As Date = Now
    Public m_bGS_New_ExpireDateIsNever As Boolean = True
    Public m_szDefaultRemarks As String = ""
    Public m_szDefaultName As String = ""
    Public m_bAllowCancel As Boolean = True
    Public m_szPolygonName As String = ""
    Public m_szPolygonRemark As String = ""
    Public m_dtEffectiveDate As Date = Now
    ''' <summary>
    ''' 1/1/2050 3:00 PM is the "never expires" value this form stores and returns.
    ''' </summary>
    Public m_dtExpireDate As Date = #1/1/2050 3:00:00 PM#

    Private Sub QuickMapPolygonAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Processing for the NEW record properties.
        DateTime_NEW_Effective.Value = m_GS_New_EffectiveDate

        If m_bGS_New_EffectiveDateIsNow Then
            ' Checking the box here fires CheckedChanged, which overwrites m_GS_New_EffectiveDate
            ' with m_GS_EffectiveNow.
            CheckBox_NEW_EffectiveIsNow.Checked = True
            DateTime_NEW_Effective.Enabled = False
        End If

        ' Any expiry in 2050 or later, including the "never" value, is replaced with one day after
        ' m_GS_EffectiveNow before it reaches the picker, e.g. 9:00 AM on 3/10 becomes 9:00 AM on
        ' 3/11.
        If m_GS_New_ExpireDate.Year >= 2050 Then
            ' PROBLEM LOADING THE DATE GRID IF THE DEFAULT IS 1/1/50 (BAD DATA)
            m_GS_New_ExpireDate = m_GS_EffectiveNow.AddDays(1)
        End If

        DateTime_NEW_Expire.Value = m_GS_New_ExpireDate

        If m_bGS_New_ExpireDateIsNever Then
            ' Checking the box here fires CheckedChanged, which sets m_GS_New_ExpireDate back to
            ' the 2050 value after the picker was loaded.
            CheckBox_NEW_ExpireIsNever.Checked = True
            DateTime_NEW_Expire.Enabled = False
        End If

        ' Set the default name
        If m_szDefaultName.Length > 0 Then
            txtName.Text = m_szDefaultName
        End If

        ' Set the default remarks
        If m_szDefaultRemarks.Length > 0 Then
            txtRemarks.Text = m_szDefaultRemarks
        End If

        If m_bNewPoly Then
            ' Hide the CANCEL button for new polygons, it isn't an option here.
            btnCancel.Enabled = False
            btnCancel.Visible = False
            ' Abort moves up into Cancel's slot so no gap is left.
            btnAbort.Top = btnCancel.Top
        End If

        If Not m_bAllowCancel Then
            ' Hide the CANCEL button when cancelling is not allowed.
            btnAbort.Top = btnCancel.Top
            btnCancel.Enabled = False
            btnCancel.Visible = False
        End If

    End Sub

    Private Sub CheckBox_NEW_EffectiveIsNow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_EffectiveIsNow.CheckedChanged

        If CheckBox_NEW_EffectiveIsNow.Checked Then
            DateTime_NEW_Effective.Enabled = False
            m_bGS_New_EffectiveDateIsNow = True
            m_GS_New_EffectiveDate = m_GS_EffectiveNow
        Else
            DateTime_NEW_Effective.Enabled = True
            m_bGS_New_EffectiveDateIsNow = False
            m_GS_New_EffectiveDate = DateTime_NEW_Effective.Value
        End If

    End Sub

    Private Sub CheckBox_NEW_ExpireIsNever_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_ExpireIsNever.CheckedChanged

        If CheckBox_NEW_ExpireIsNever.Checked Then
            DateTime_NEW_Expire.Enabled = False
            m_bGS_New_ExpireDateIsNever = True
            m_GS_New_ExpireDate = #1/1/2050 3:00:00 PM#
        Else
            DateTime_NEW_Expire.Enabled = True
            m_bGS_New_ExpireDateIsNever = False
            m_GS_New_ExpireDate = DateTime_NEW_Expire.Value
        End If

    End Sub

    Private Function EffectiveDateNewGrid() As Date

        ' Always use the CURRENT time for the polygon date/time when Changed/Created.
        ' If the assigned effective date = "now"
        '     then return the current date
        '     else retrieve the date originally assigned

        If m_bGS_New_EffectiveDateIsNow Then
            Return m_GS_EffectiveNow
        Else
            Return m_GS_New_EffectiveDate
        End If

    End Function


    Private Function ExpireDateNewGrid() As Date

        ' Load the edit grid with an ExpireDate default value
        ' If there is no date assigned, use 1/1/50

        If m_bGS_New_ExpireDateIsNever Then
            Return #1/1/2050 3:00:00 PM#
        Else
            Return m_GS_New_ExpireDate
        End If

    End Function

    Private Function ValidateGridDates() As Boolean

        '  Ensure that the Effective Date is NOT earlier than the current time.
        If (m_bGS_New_EffectiveDateIsNow = False) Then
            ' The effective date may equal m_GS_EffectiveNow but not come before it; the expiry
            ' must be strictly later than the effective date.
            If m_GS_New_EffectiveDate.CompareTo(m_GS_EffectiveNow) < 0 Then
                MsgBox(String.Format("Invalid Effective Date For New Polygons!{0}{0}" & _
                        "Effective Date is Before NOW", ControlChars.CrLf), MsgBoxStyle.Exclamation, "Operation Cancelled")
                Return False
            End If
        End If

        '  Ensure that the Expire Date is NOT earlier than or equal to the Effective Date.
        If m_GS_New_ExpireDate.CompareTo(EffectiveDateNewGrid()) <= 0 Then
            MsgBox(String.Format("Invalid Expire Date For New Polygons!{0}{0}" & _
                    "Expire Date is Before Effective Date", ControlChars.CrLf), MsgBoxStyle.Exclamation, "Operation Cancelled")
            Return False
        End If

        Return True

    End Function

    Private Sub QuickMapPolygonAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim szMsg As String

        ' Escape and the close box also give DialogResult.Cancel, so a new polygon can only leave
        ' through OK or Abort.
        If m_bNewPoly AndAlso Me.DialogResult = DialogResult.Cancel Then
            ' Don't exit without asking what to do with the new polygon on the grid.
            Beep()
            e.Cancel = True
            Return
        End If

        If Not m_bAllowCancel And Me.DialogResult = DialogResult.Cancel Then
            ' Don't cancel an edit when cancelling is not allowed.
            Beep()
            e.Cancel = True
            Return
        End If

        If Me.DialogResult = DialogResult.Abort Then
            If m_bNewPoly Then
                szMsg = "Abort New Polygon?"
            Else
                szMsg = "Abort Changes to Polygon?"
            End If

            ' Answering No keeps the dialog open.
            If MsgBox(szMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm") = MsgBoxResult.No Then
                e.Cancel = True
                Return
            End If
        End If

        ' The pickers have no change handlers, so their values are read here rather than trusted
        ' from earlier events.
        If Me.DialogResult = DialogResult.OK Then

            ' Retrieve data from text fields
            m_szPolygonName = txtName.Text.Trim
            m_szPolygonRemark = txtRemarks.Text.Trim

            ' NEW gridview was edited
            If CheckBox_NEW_EffectiveIsNow.Checked Then
                ' Effective date is NOW
                m_bGS_New_EffectiveDateIsNow = True
            Else
                ' Effective date is a specific date/time
                m_bGS_New_EffectiveDateIsNow = False
                ' Use the assigned value from the grid
                m_GS_New_EffectiveDate = DateTime_NEW_Effective.Value
            End If

            If CheckBox_NEW_ExpireIsNever.Checked Then
                ' Expire date is NEVER
                m_bGS_New_ExpireDateIsNever = True
            Else
                ' Expire date is a specific date/time
                m_bGS_New_ExpireDateIsNever = False
                ' Use the assigned value from the grid
                m_GS_New_ExpireDate = DateTime_NEW_Expire.Value
            End If

            ' Validate dates before saving
            If ValidateGridDates() = False Then
                ' Cancelling the close keeps the dialog open so the user can correct the dates.
                e.Cancel = True
                Return
            End If

            ' The default name is applied only after trimming and date checks pass.
            If m_szPolygonName.Length = 0 Then
                m_szPolygonName = "<No Name>"
            End If

            ' Save the date values for the calling routine
            m_dtEffectiveDate = EffectiveDateNewGrid()
            m_dtExpireDate = ExpireDateNewGrid()

        End If

    End Sub

    ' Check for illegal characters in the Name, Remarks text fields
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        ' Blocks only typed characters; a handled key is never inserted.
        If e.KeyChar = ";" Or e.KeyChar = "'" Then
            ' Bar the entry of the REPLICATION DELIMITER and TICK characters
            e.Handled = True
        End If

    End Sub

    ' Check for illegal characters in the Name, Remarks text fields
    Private Sub txtRemarks_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRemarks.KeyPress

        If e.KeyChar = ";" Or e.KeyChar = "'" Then
            ' Bar the entry of the REPLICATION DELIMITER and TICK characters
            e.Handled = True
        End If

    End Sub


End Class
