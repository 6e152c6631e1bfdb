Imports System.ComponentModel
''' <summary>
''' Lets the user choose whether to give a SelectionAttributeModification a new effective date and a
''' new expires date, each either an explicit date-time or "now"/"never". Load copies the fields of
''' m_Mod into the controls, and every check box change re-runs UpdateUI so the dependent controls
''' stay enabled or disabled to match. Closing writes the choices back into the same m_Mod object,
''' but only when the dialog result is OK. It refuses to close while an explicit date lies before
''' the current time.
''' </summary>
Public Class FormPolygonManageModify
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Add any constructor code after InitializeComponent call

    End Sub

    ''' <summary>
    ''' Serves as both input and output of the dialog; it must be assigned before the form loads,
    ''' since Load reads its fields directly.
    ''' </summary>
    Public m_Mod As SelectionAttributeModification = Nothing

    Private Sub FormPolygonManageModify_Load( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs _
    ) Handles MyBase.Load
        Me.CheckBox_NEW_BIRTH.Checked = Me.m_Mod.m_bSetNewEffectiveDate
        Me.CheckBox_NEW_BIRTH_NOW.Checked = Me.m_Mod.m_bNewEffectiveDateIsNow
        Me.DateTime_NEW_BIRTH.Value = Me.m_Mod.m_dtNewEffectiveDate
        Me.CheckBox_NEW_DEATH.Checked = Me.m_Mod.m_bSetNewExpiresDate
        Me.CheckBox_NEW_DEATH_NEVER.Checked = Me.m_Mod.m_bNewExpiresDateIsNever
        Me.DateTime_NEW_DEATH.Value = Me.m_Mod.m_dtNewExpiresDate
        ' Assigning Checked raises CheckedChanged only when the value actually changes, so this
        ' explicit call makes the enabled states right even when nothing changed.
        Me.UpdateUI()
    End Sub

    Private Sub UpdateUI()
        ' With both boxes cleared there is nothing to apply, so OK stays disabled.
        Me.btnOK.Enabled = (Me.CheckBox_NEW_BIRTH.Checked Or Me.CheckBox_NEW_DEATH.Checked)
        Me.CheckBox_NEW_BIRTH_NOW.Enabled = Me.CheckBox_NEW_BIRTH.Checked
        ' The picker is usable only for an explicit date, for example NEW_BIRTH checked and
        ' NEW_BIRTH_NOW cleared.
        Me.DateTime_NEW_BIRTH.Enabled = (Me.CheckBox_NEW_BIRTH.Checked And Not Me.CheckBox_NEW_BIRTH_NOW.Checked)
        Me.CheckBox_NEW_DEATH_NEVER.Enabled = Me.CheckBox_NEW_DEATH.Checked
        Me.DateTime_NEW_DEATH.Enabled = (Me.CheckBox_NEW_DEATH.Checked And Not Me.CheckBox_NEW_DEATH_NEVER.Checked)
    End Sub

    Private Sub CheckBox_NEW_BIRTH_CheckedChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_BIRTH.CheckedChanged

        Me.UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_BIRTH_NOW_CheckedChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_BIRTH_NOW.CheckedChanged
        Me.UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_DEATH_CheckedChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_DEATH.CheckedChanged
        Me.UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_DEATH_NEVER_CheckedChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_DEATH_NEVER.CheckedChanged
        Me.UpdateUI()
    End Sub

    Private Sub FormPolygonManageModify_Closing( _
    ByVal sender As Object, _
    ByVal e As System.ComponentModel.CancelEventArgs _
    ) Handles MyBase.Closing

        ' Any other result leaves m_Mod untouched.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            If Me.CheckBox_NEW_BIRTH.Checked Then
                Me.m_Mod.m_bSetNewEffectiveDate = True
                If Me.CheckBox_NEW_BIRTH_NOW.Checked Then
                    Me.m_Mod.m_bNewEffectiveDateIsNow = True
                Else
                    Me.m_Mod.m_bNewEffectiveDateIsNow = False
                    Me.m_Mod.m_dtNewEffectiveDate = Me.DateTime_NEW_BIRTH.Value
                    ' This compares against the moment of closing, so a picker set to 10:00 is
                    ' rejected when OK is pressed at 10:01; the fields assigned above stay changed
                    ' in m_Mod even though closing is cancelled.
                    If Me.m_Mod.m_dtNewEffectiveDate < Date.Now Then
                        MsgBox("New Effective Date cannot be before the current time.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Else
                Me.m_Mod.m_bSetNewEffectiveDate = False
            End If

            If Me.CheckBox_NEW_DEATH.Checked Then
                Me.m_Mod.m_bSetNewExpiresDate = True
                If Me.CheckBox_NEW_DEATH_NEVER.Checked Then
                    Me.m_Mod.m_bNewExpiresDateIsNever = True
                Else
                    Me.m_Mod.m_bNewExpiresDateIsNever = False
                    Me.m_Mod.m_dtNewExpiresDate = Me.DateTime_NEW_DEATH.Value
                    ' By this point the effective-date fields have already been written into
                    ' m_Mod.
                    If Me.m_Mod.m_dtNewExpiresDate < Date.Now Then
                        MsgBox("New Expires Date cannot be before the current time.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Else
                Me.m_Mod.m_bSetNewExpiresDate = False
            End If

        End If

    End Sub

End Class
