Partial Class FormPolygonManageModify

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

    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents CheckBox_NEW_BIRTH As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NEW_DEATH As System.Windows.Forms.CheckBox
    Friend WithEvents DateTime_NEW_DEATH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTime_NEW_BIRTH As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox_NEW_DEATH_NEVER As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NEW_BIRTH_NOW As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckBox_NEW_BIRTH = New System.Windows.Forms.CheckBox()
        Me.CheckBox_NEW_DEATH = New System.Windows.Forms.CheckBox()
        Me.Panel_TOP = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.DateTime_NEW_DEATH = New System.Windows.Forms.DateTimePicker()
        Me.DateTime_NEW_BIRTH = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox_NEW_DEATH_NEVER = New System.Windows.Forms.CheckBox()
        Me.CheckBox_NEW_BIRTH_NOW = New System.Windows.Forms.CheckBox()
        Me.Panel_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox_NEW_BIRTH
        '
        Me.CheckBox_NEW_BIRTH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_NEW_BIRTH.Location = New System.Drawing.Point(16, 88)
        Me.CheckBox_NEW_BIRTH.Name = "CheckBox_NEW_BIRTH"
        Me.CheckBox_NEW_BIRTH.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox_NEW_BIRTH.TabIndex = 0
        Me.CheckBox_NEW_BIRTH.Text = "NEW EFFECTIVE DATE"
        '
        'CheckBox_NEW_DEATH
        '
        Me.CheckBox_NEW_DEATH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_NEW_DEATH.Location = New System.Drawing.Point(16, 176)
        Me.CheckBox_NEW_DEATH.Name = "CheckBox_NEW_DEATH"
        Me.CheckBox_NEW_DEATH.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox_NEW_DEATH.TabIndex = 3
        Me.CheckBox_NEW_DEATH.Text = "NEW EXPIRES DATE"
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.btnCancel)
        Me.Panel_TOP.Controls.Add(Me.btnOK)
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.Button1)
        Me.Panel_TOP.Controls.Add(Me.Button2)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.DockPadding.All = 4
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(368, 72)
        Me.Panel_TOP.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(296, 31)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(296, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 56)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select and set the attributes to modify.  The effective date cannot be before the" & _
        " current date/time; the expires date cannot be before the effective date."
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(496, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "&Cancel"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(496, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 24)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "UPDATE"
        '
        'DateTime_NEW_DEATH
        '
        Me.DateTime_NEW_DEATH.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_DEATH.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_DEATH.Location = New System.Drawing.Point(48, 224)
        Me.DateTime_NEW_DEATH.Name = "DateTime_NEW_DEATH"
        Me.DateTime_NEW_DEATH.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_DEATH.TabIndex = 5
        '
        'DateTime_NEW_BIRTH
        '
        Me.DateTime_NEW_BIRTH.CustomFormat = "ddd, MMM d, yyyy @ hh:mm tt"
        Me.DateTime_NEW_BIRTH.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTime_NEW_BIRTH.Location = New System.Drawing.Point(48, 136)
        Me.DateTime_NEW_BIRTH.Name = "DateTime_NEW_BIRTH"
        Me.DateTime_NEW_BIRTH.Size = New System.Drawing.Size(216, 20)
        Me.DateTime_NEW_BIRTH.TabIndex = 2
        '
        'CheckBox_NEW_DEATH_NEVER
        '
        Me.CheckBox_NEW_DEATH_NEVER.Checked = True
        Me.CheckBox_NEW_DEATH_NEVER.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_NEW_DEATH_NEVER.Location = New System.Drawing.Point(48, 200)
        Me.CheckBox_NEW_DEATH_NEVER.Name = "CheckBox_NEW_DEATH_NEVER"
        Me.CheckBox_NEW_DEATH_NEVER.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox_NEW_DEATH_NEVER.TabIndex = 4
        Me.CheckBox_NEW_DEATH_NEVER.Text = "Never Expires"
        '
        'CheckBox_NEW_BIRTH_NOW
        '
        Me.CheckBox_NEW_BIRTH_NOW.Checked = True
        Me.CheckBox_NEW_BIRTH_NOW.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_NEW_BIRTH_NOW.Location = New System.Drawing.Point(48, 112)
        Me.CheckBox_NEW_BIRTH_NOW.Name = "CheckBox_NEW_BIRTH_NOW"
        Me.CheckBox_NEW_BIRTH_NOW.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox_NEW_BIRTH_NOW.TabIndex = 1
        Me.CheckBox_NEW_BIRTH_NOW.Text = "Effective Now"
        '
        'FormPolygonManageModify
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 264)
        Me.Controls.Add(Me.CheckBox_NEW_BIRTH_NOW)
        Me.Controls.Add(Me.CheckBox_NEW_DEATH_NEVER)
        Me.Controls.Add(Me.DateTime_NEW_DEATH)
        Me.Controls.Add(Me.DateTime_NEW_BIRTH)
        Me.Controls.Add(Me.Panel_TOP)
        Me.Controls.Add(Me.CheckBox_NEW_DEATH)
        Me.Controls.Add(Me.CheckBox_NEW_BIRTH)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPolygonManageModify"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modify Polygons"
        Me.Panel_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
