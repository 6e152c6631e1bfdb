Partial Class FormWarningDuplicateGrids
	Inherits System.Windows.Forms.Form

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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents ListBoxGrids As System.Windows.Forms.ListBox
	Friend WithEvents Label_GridCount As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Button1 = New System.Windows.Forms.Button
		Me.Button2 = New System.Windows.Forms.Button
		Me.ListBoxGrids = New System.Windows.Forms.ListBox
		Me.Label_GridCount = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Red
		Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Black
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(264, 23)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "WARNING"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(12, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(240, 88)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "This county contains duplicate grid names.  The following table lists those grid" & _
		"s that appear in 2 places.  Selecting or deselecting one of these grid names wil" & _
		"l affect BOTH physical grids.  Click ""I Agree"" to acknowledge this and continue," & _
		" or click Cancel to exit."
		'
		'Button1
		'
		Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Yes
		Me.Button1.Location = New System.Drawing.Point(84, 284)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(96, 23)
		Me.Button1.TabIndex = 2
		Me.Button1.Text = "I Agree"
		'
		'Button2
		'
		Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Button2.Location = New System.Drawing.Point(95, 312)
		Me.Button2.Name = "Button2"
		Me.Button2.TabIndex = 3
		Me.Button2.Text = "&Cancel"
		'
		'ListBoxGrids
		'
		Me.ListBoxGrids.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListBoxGrids.ItemHeight = 14
		Me.ListBoxGrids.Location = New System.Drawing.Point(12, 144)
		Me.ListBoxGrids.Name = "ListBoxGrids"
		Me.ListBoxGrids.Size = New System.Drawing.Size(240, 130)
		Me.ListBoxGrids.TabIndex = 4
		'
		'Label_GridCount
		'
		Me.Label_GridCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_GridCount.Location = New System.Drawing.Point(16, 124)
		Me.Label_GridCount.Name = "Label_GridCount"
		Me.Label_GridCount.Size = New System.Drawing.Size(160, 16)
		Me.Label_GridCount.TabIndex = 5
		Me.Label_GridCount.Text = "0 Duplicate Grids"
		Me.Label_GridCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'FormWarningDuplicateGrids
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(264, 344)
		Me.ControlBox = False
		Me.Controls.Add(Me.Label_GridCount)
		Me.Controls.Add(Me.ListBoxGrids)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormWarningDuplicateGrids"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Duplicate Grid Names"
		Me.ResumeLayout(False)

	End Sub

End Class
