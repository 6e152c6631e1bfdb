<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickMapPolygonAdd
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_NEW_ExpireIsNever As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NEW_EffectiveIsNow As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DateTime_NEW_Expire As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DateTime_NEW_Effective As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.CheckBox_NEW_ExpireIsNever = New System.Windows.Forms.CheckBox
        Me.CheckBox_NEW_EffectiveIsNow = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Expire = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Effective = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnAbort = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtRemarks
        '
        Me.txtRemarks.Location = New System.Drawing.Point(88, 96)
        Me.txtRemarks.MaxLength = 64
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(216, 20)
        Me.txtRemarks.TabIndex = 1
        Me.txtRemarks.Text = ""
        '
        'CheckBox_NEW_ExpireIsNever
        '
        Me.CheckBox_NEW_ExpireIsNever.Location = New System.Drawing.Point(88, 200)
        Me.CheckBox_NEW_ExpireIsNever.Name = "CheckBox_NEW_ExpireIsNever"
        Me.CheckBox_NEW_ExpireIsNever.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_NEW_ExpireIsNever.TabIndex = 5
        Me.CheckBox_NEW_ExpireIsNever.Text = "Expiration Date is NEVER"
        '
        'CheckBox_NEW_EffectiveIsNow
        '
        Me.CheckBox_NEW_EffectiveIsNow.Location = New System.Drawing.Point(88, 152)
        Me.CheckBox_NEW_EffectiveIsNow.Name = "CheckBox_NEW_EffectiveIsNow"
        Me.CheckBox_NEW_EffectiveIsNow.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox_NEW_EffectiveIsNow.TabIndex = 3
        Me.CheckBox_NEW_EffectiveIsNow.Text = "Effective Date is NOW"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 176)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 24)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Expire:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_NEW_Expire
        '
        Me.DateTime_NEW_Expire.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Expire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Expire.Location = New System.Drawing.Point(88, 176)
        Me.DateTime_NEW_Expire.Name = "DateTime_NEW_Expire"
        Me.DateTime_NEW_Expire.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_Expire.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 24)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Effective:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_NEW_Effective
        '
        Me.DateTime_NEW_Effective.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Effective.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Effective.Location = New System.Drawing.Point(88, 128)
        Me.DateTime_NEW_Effective.Name = "DateTime_NEW_Effective"
        Me.DateTime_NEW_Effective.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_Effective.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(88, 64)
        Me.txtName.MaxLength = 40
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(216, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 24)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Remarks:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(320, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(320, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        '
        'btnAbort
        '
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnAbort.Location = New System.Drawing.Point(320, 64)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(64, 24)
        Me.btnAbort.TabIndex = 12
        Me.btnAbort.Text = "&Abort"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(280, 48)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Specify polygon properties and click OK.  To return to editing mode, click the Ca" & _
        "ncel button.  To abort the new polygon, click the Abort button."
        '
        'QuickMapPolygonAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 229)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox_NEW_ExpireIsNever)
        Me.Controls.Add(Me.CheckBox_NEW_EffectiveIsNow)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.DateTime_NEW_Expire)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.DateTime_NEW_Effective)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickMapPolygonAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Polygon Properties"
        Me.ResumeLayout(False)

    End Sub

End Class
