Imports System.ComponentModel
Partial Class QuickMapGridDates
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DateTime_NEW_Effective As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTime_NEW_Expire As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox_NEW_EffectiveIsNow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NEW_ExpireIsNever As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DateTime_CURRENT_Expire As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DateTime_CURRENT_Effective As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox_CURRENT_ExpireIsNever As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CURRENT_EffectiveIsNow As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Effective = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.DateTime_NEW_Expire = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBox_NEW_EffectiveIsNow = New System.Windows.Forms.CheckBox
        Me.CheckBox_NEW_ExpireIsNever = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.CheckBox_CURRENT_ExpireIsNever = New System.Windows.Forms.CheckBox
        Me.CheckBox_CURRENT_EffectiveIsNow = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.DateTime_CURRENT_Expire = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.DateTime_CURRENT_Effective = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(408, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(408, 34)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 40)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Grids have an effective date and an optional expiration date.  The following date" & _
        " values are used during grid selection changes."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Modifying Existing Grid Selections:"
        '
        'DateTime_NEW_Effective
        '
        Me.DateTime_NEW_Effective.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Effective.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Effective.Location = New System.Drawing.Point(112, 80)
        Me.DateTime_NEW_Effective.Name = "DateTime_NEW_Effective"
        Me.DateTime_NEW_Effective.Size = New System.Drawing.Size(280, 20)
        Me.DateTime_NEW_Effective.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Effective:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_NEW_Expire
        '
        Me.DateTime_NEW_Expire.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_Expire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_Expire.Location = New System.Drawing.Point(112, 136)
        Me.DateTime_NEW_Expire.Name = "DateTime_NEW_Expire"
        Me.DateTime_NEW_Expire.Size = New System.Drawing.Size(280, 20)
        Me.DateTime_NEW_Expire.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Expire:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox_NEW_EffectiveIsNow
        '
        Me.CheckBox_NEW_EffectiveIsNow.Location = New System.Drawing.Point(112, 104)
        Me.CheckBox_NEW_EffectiveIsNow.Name = "CheckBox_NEW_EffectiveIsNow"
        Me.CheckBox_NEW_EffectiveIsNow.Size = New System.Drawing.Size(280, 16)
        Me.CheckBox_NEW_EffectiveIsNow.TabIndex = 8
        Me.CheckBox_NEW_EffectiveIsNow.Text = "Effective Date is NOW"
        '
        'CheckBox_NEW_ExpireIsNever
        '
        Me.CheckBox_NEW_ExpireIsNever.Location = New System.Drawing.Point(112, 160)
        Me.CheckBox_NEW_ExpireIsNever.Name = "CheckBox_NEW_ExpireIsNever"
        Me.CheckBox_NEW_ExpireIsNever.Size = New System.Drawing.Size(272, 16)
        Me.CheckBox_NEW_ExpireIsNever.TabIndex = 9
        Me.CheckBox_NEW_ExpireIsNever.Text = "Expiration Date is NEVER"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(384, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "NOTE: When Deselecting an existing grid, its expiration date is set to NOW."
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(216, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Adding New Grid Selections:"
        '
        'CheckBox_CURRENT_ExpireIsNever
        '
        Me.CheckBox_CURRENT_ExpireIsNever.Location = New System.Drawing.Point(112, 320)
        Me.CheckBox_CURRENT_ExpireIsNever.Name = "CheckBox_CURRENT_ExpireIsNever"
        Me.CheckBox_CURRENT_ExpireIsNever.Size = New System.Drawing.Size(272, 16)
        Me.CheckBox_CURRENT_ExpireIsNever.TabIndex = 17
        Me.CheckBox_CURRENT_ExpireIsNever.Text = "Expiration Date is NEVER"
        '
        'CheckBox_CURRENT_EffectiveIsNow
        '
        Me.CheckBox_CURRENT_EffectiveIsNow.Location = New System.Drawing.Point(112, 264)
        Me.CheckBox_CURRENT_EffectiveIsNow.Name = "CheckBox_CURRENT_EffectiveIsNow"
        Me.CheckBox_CURRENT_EffectiveIsNow.Size = New System.Drawing.Size(280, 16)
        Me.CheckBox_CURRENT_EffectiveIsNow.TabIndex = 16
        Me.CheckBox_CURRENT_EffectiveIsNow.Text = "Effective Date is NOW"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 296)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 24)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Expire:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_CURRENT_Expire
        '
        Me.DateTime_CURRENT_Expire.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_CURRENT_Expire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_CURRENT_Expire.Location = New System.Drawing.Point(112, 296)
        Me.DateTime_CURRENT_Expire.Name = "DateTime_CURRENT_Expire"
        Me.DateTime_CURRENT_Expire.Size = New System.Drawing.Size(280, 20)
        Me.DateTime_CURRENT_Expire.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 240)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 24)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Effective:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTime_CURRENT_Effective
        '
        Me.DateTime_CURRENT_Effective.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_CURRENT_Effective.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_CURRENT_Effective.Location = New System.Drawing.Point(112, 240)
        Me.DateTime_CURRENT_Effective.Name = "DateTime_CURRENT_Effective"
        Me.DateTime_CURRENT_Effective.Size = New System.Drawing.Size(280, 20)
        Me.DateTime_CURRENT_Effective.TabIndex = 12
        '
        'QuickMapGridDates
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(488, 349)
        Me.Controls.Add(Me.CheckBox_CURRENT_ExpireIsNever)
        Me.Controls.Add(Me.CheckBox_CURRENT_EffectiveIsNow)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DateTime_CURRENT_Expire)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.DateTime_CURRENT_Effective)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CheckBox_NEW_ExpireIsNever)
        Me.Controls.Add(Me.CheckBox_NEW_EffectiveIsNow)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DateTime_NEW_Expire)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DateTime_NEW_Effective)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickMapGridDates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Grid Dates"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
