' A dialog that edits effective and expiration dates for two groups of grids, called new and
' modified in its messages; each date has a checkbox that stands in for "now" or "never". Load
' copies the public fields into four checkboxes and four date pickers, and UpdateUI disables every
' picker whose checkbox is checked, running again after each checkbox change. On closing with OK,
' Closing copies all eight control values back into the fields and then checks the dates against
' the current time and against each other. On the first failure it shows a message and cancels the
' close. The public fields are the dialog's only way in and out.
Imports System.ComponentModel
Public Class QuickMapGridDates

#Region "Global Data"

    ''' <summary>
    ''' Load reads these fields, and Closing overwrites all eight only when the dialog result is OK,
    ''' so after any other close they keep their earlier values. Every date starts at Now and every
    ''' flag starts True, so an untouched form opens with all four pickers disabled.
    ''' </summary>
    Public m_GS_New_EffectiveDate As DateTime = Now
    Public m_bGS_New_EffectiveDateIsNow As Boolean = True
    Public m_GS_New_ExpireDate As DateTime = Now
    Public m_bGS_New_ExpireDateIsNever As Boolean = True

    ''' <summary>
    ''' The Current fields hold the modified-grid values and follow the same rules as the New fields
    ''' above.
    ''' </summary>
    Public m_GS_Current_EffectiveDate As DateTime = Now
    Public m_bGS_Current_EffectiveDateIsNow As Boolean = True
    Public m_GS_Current_ExpireDate As DateTime = Now
    Public m_bGS_Current_ExpireDateIsNever As Boolean = True

#End Region

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    QuickMapGridDates_Load
    '--------------------------------------------------------------------------------------------
    Private Sub QuickMapGridDates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' initialize the check boxes
        CheckBox_NEW_EffectiveIsNow.Checked = m_bGS_New_EffectiveDateIsNow
        ' Setting Checked can raise CheckedChanged, which calls UpdateUI; that only toggles
        ' Enabled, so it does no harm that the pickers have no values yet.
        CheckBox_NEW_ExpireIsNever.Checked = m_bGS_New_ExpireDateIsNever
        CheckBox_CURRENT_EffectiveIsNow.Checked = m_bGS_Current_EffectiveDateIsNow
        CheckBox_CURRENT_ExpireIsNever.Checked = m_bGS_Current_ExpireDateIsNever

        ' One captured instant is used so that every picker whose flag is set shows the same time.
        Dim lTimeNow As DateTime = System.DateTime.Now

        ' Set the Date Pickers to defaults. This sets the correct format for the date.
        ' Then initialize them to the values passed in.
        If (m_bGS_New_EffectiveDateIsNow) Then
            ' When the flag is set, the stored date is not shown and the picker gets the current
            ' time instead; the field keeps its old value only until an OK close overwrites it.
            DateTime_NEW_Effective.Value = lTimeNow
        Else
            DateTime_NEW_Effective.Value = m_GS_New_EffectiveDate
        End If
        If (m_bGS_New_ExpireDateIsNever) Then
            ' "Never" has no date of its own, so the expire picker also shows the current time
            ' while its box is checked.
            DateTime_NEW_Expire.Value = lTimeNow
        Else
            DateTime_NEW_Expire.Value = m_GS_New_ExpireDate
        End If

        If (m_bGS_Current_EffectiveDateIsNow) Then
            DateTime_CURRENT_Effective.Value = lTimeNow
        Else
            DateTime_CURRENT_Effective.Value = m_GS_Current_EffectiveDate
        End If
        If (m_bGS_Current_ExpireDateIsNever) Then
            DateTime_CURRENT_Expire.Value = lTimeNow
        Else
            DateTime_CURRENT_Expire.Value = m_GS_Current_ExpireDate
        End If

        ' CheckedChanged fires only when a value actually changes, so this call makes Enabled
        ' match every box even if the assignments above changed nothing.
        UpdateUI()
    End Sub
    ' ***** END OF ROUTINE :   QuickMapGridDates_Load
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    UpdateUI
    '--------------------------------------------------------------------------------------------
    ' Disable the date pickers when the 'IsNow' and 'IsNever' boxes are checked.
    '--------------------------------------------------------------------------------------------
    Private Sub UpdateUI()
        ' Each picker's Enabled is the opposite of its own checkbox. The four pairs are handled
        ' independently, so any mix of checked boxes is allowed.
        If (CheckBox_NEW_EffectiveIsNow.Checked) Then
            DateTime_NEW_Effective.Enabled = False
        Else
            DateTime_NEW_Effective.Enabled = True
        End If
        If (CheckBox_NEW_ExpireIsNever.Checked) Then
            DateTime_NEW_Expire.Enabled = False
        Else
            DateTime_NEW_Expire.Enabled = True
        End If
        If (CheckBox_CURRENT_EffectiveIsNow.Checked) Then
            DateTime_CURRENT_Effective.Enabled = False
        Else
            DateTime_CURRENT_Effective.Enabled = True
        End If
        If (CheckBox_CURRENT_ExpireIsNever.Checked) Then
            DateTime_CURRENT_Expire.Enabled = False
        Else
            DateTime_CURRENT_Expire.Enabled = True
        End If
    End Sub
    ' ***** END OF ROUTINE :   UpdateUI
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    CheckBox_NEW_EffectiveIsNow_CheckedChanged
    '--------------------------------------------------------------------------------------------
    Private Sub CheckBox_NEW_EffectiveIsNow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_EffectiveIsNow.CheckedChanged
        ' All four checkbox handlers share this one reaction; recomputing every pair is cheap and
        ' keeps them consistent.
        UpdateUI()
    End Sub
    ' ***** END OF ROUTINE :   CheckBox_NEW_EffectiveIsNow_CheckedChanged
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    CheckBox_NEW_ExpireIsNever_CheckedChanged
    '--------------------------------------------------------------------------------------------
    Private Sub CheckBox_NEW_ExpireIsNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_ExpireIsNever.CheckedChanged
        UpdateUI()
    End Sub
    ' ***** END OF ROUTINE :   CheckBox_NEW_ExpireIsNever_CheckedChanged
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    CheckBox_CURRENT_EffectiveIsNow_CheckedChanged
    '--------------------------------------------------------------------------------------------
    Private Sub CheckBox_CURRENT_EffectiveIsNow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_CURRENT_EffectiveIsNow.CheckedChanged
        UpdateUI()
    End Sub
    ' ***** END OF ROUTINE :   CheckBox_CURRENT_EffectiveIsNow_CheckedChanged
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    CheckBox_CURRENT_ExpireIsNever_CheckedChanged
    '--------------------------------------------------------------------------------------------
    Private Sub CheckBox_CURRENT_ExpireIsNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_CURRENT_ExpireIsNever.CheckedChanged
        UpdateUI()
    End Sub
    ' ***** END OF ROUTINE :   CheckBox_CURRENT_ExpireIsNever_CheckedChanged
    '--------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------
    '       ROUTINE:    QuickMapGridDates_Closing
    '--------------------------------------------------------------------------------------------
    ' Dialog is closing.  If OK was pressed, save the new values, then validate them.
    '  Reject the closing if the values are invalid, keeping the dialog open.
    '  Note:  No validation for the "IsNow" and "IsNever" values since they are
    '  being bypassed.
    '--------------------------------------------------------------------------------------------
    Private Sub QuickMapGridDates_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only if OK was pressed.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            ' Set values and validate
            m_GS_New_EffectiveDate = DateTime_NEW_Effective.Value
            ' All four dates are copied even when their flag is set. A disabled picker's value,
            ' such as the time captured at Load, then lands in the field, so readers must check
            ' the flag before using the date.
            m_GS_New_ExpireDate = DateTime_NEW_Expire.Value
            m_GS_Current_EffectiveDate = DateTime_CURRENT_Effective.Value
            m_GS_Current_ExpireDate = DateTime_CURRENT_Expire.Value
            m_bGS_New_EffectiveDateIsNow = CheckBox_NEW_EffectiveIsNow.Checked
            m_bGS_New_ExpireDateIsNever = CheckBox_NEW_ExpireIsNever.Checked
            m_bGS_Current_EffectiveDateIsNow = CheckBox_CURRENT_EffectiveIsNow.Checked
            m_bGS_Current_ExpireDateIsNever = CheckBox_CURRENT_ExpireIsNever.Checked
            ' Now is taken at close time, not at Load. Example: the dialog opens at 10:00:00,
            ' IsNow is unchecked, and the picker is left at 10:00:00; at OK time 10:02:00 the
            ' compare gives less than zero and the close is refused.
            Dim lTimeNow As DateTime = System.DateTime.Now

            ' Not effective now?
            If (Not m_bGS_New_EffectiveDateIsNow) Then
                ' Effective date cannot be before now.
                If (m_GS_New_EffectiveDate.CompareTo(lTimeNow) < 0) Then
                    ' Each failure sets Cancel and exits, so only one message appears per attempt.
                    ' Checks run in this order: new effective, new expire, new expire against
                    ' effective, and then the same three for modified. Because the fields were
                    ' written above, a refused close leaves them holding the rejected values.
                    MsgBox("Effective Date For New Grids Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Not expire never?
            If (Not m_bGS_New_ExpireDateIsNever) Then
                ' Expire date cannot be before now.
                If (m_GS_New_ExpireDate.CompareTo(lTimeNow) < 0) Then
                    ' The expiration check runs only when Never is unchecked; equal to now passes
                    ' because only a negative compare fails.
                    MsgBox("Expiration Date For New Grids Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
                    e.Cancel = True
                    Exit Sub
                End If

                ' Expire date < effective date? However, if effective date is NOW it is a moot comparison.
                If (Not m_bGS_New_EffectiveDateIsNow) Then
                    ' This check applies only when both dates are explicit. Example: effective
                    ' 12:00 and expire 11:00, both later than now, fail here. If effective is Now,
                    ' the earlier check that expire is not before now already covers it.
                    If (m_GS_New_ExpireDate.CompareTo(m_GS_New_EffectiveDate) < 0) Then
                        MsgBox("Expiration Date For New Grids Cannot Be Before Their Effective Date!", MsgBoxStyle.Exclamation, "Invalid Date")
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            ' Modified grids.
            ' Not effective now?
            If (Not m_bGS_Current_EffectiveDateIsNow) Then
                ' Effective date cannot be before now.
                If (m_GS_Current_EffectiveDate.CompareTo(lTimeNow) < 0) Then
                    ' The modified-grid checks repeat the new-grid rules exactly, only with the
                    ' Current fields and their own messages.
                    MsgBox("Effective Date For Modified Grids Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Not expire never?
            If (Not m_bGS_Current_ExpireDateIsNever) Then
                ' Expire date cannot be before now.
                If (m_GS_Current_ExpireDate.CompareTo(lTimeNow) < 0) Then
                    MsgBox("Expiration Date For Modified Grids Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
                    e.Cancel = True
                    Exit Sub
                End If

                ' Expire date < effective date? However, if effective date is NOW it is a moot comparison.
                If (Not m_bGS_Current_EffectiveDateIsNow) Then
                    ' Equal effective and expiration dates pass, since only an expiration strictly
                    ' earlier than the effective date is refused.
                    If (m_GS_Current_ExpireDate.CompareTo(m_GS_Current_EffectiveDate) < 0) Then
                        MsgBox("Expiration Date For Modified Grids Cannot Be Before Their Effective Date!", MsgBoxStyle.Exclamation, "Invalid Date")
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
    ' ***** END OF ROUTINE:    QuickMapGridDates_Closing
    '--------------------------------------------------------------------------------------------
End Class
