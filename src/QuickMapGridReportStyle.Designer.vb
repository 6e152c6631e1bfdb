Partial Class QuickMapGridReportStyle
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_ShowGridDates As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ShowGridTimes As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ShowGridRemarks As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxSort As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_IncludeExpiredGrids As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox_ShowGridDates = New System.Windows.Forms.CheckBox
        Me.CheckBox_ShowGridTimes = New System.Windows.Forms.CheckBox
        Me.CheckBox_ShowGridRemarks = New System.Windows.Forms.CheckBox
        Me.ComboBoxSort = New System.Windows.Forms.ComboBox
        Me.CheckBox_IncludeExpiredGrids = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(256, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Specify report elements."
        '
        'CheckBox_ShowGridDates
        '
        Me.CheckBox_ShowGridDates.Checked = True
        Me.CheckBox_ShowGridDates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ShowGridDates.Location = New System.Drawing.Point(16, 72)
        Me.CheckBox_ShowGridDates.Name = "CheckBox_ShowGridDates"
        Me.CheckBox_ShowGridDates.Size = New System.Drawing.Size(216, 16)
        Me.CheckBox_ShowGridDates.TabIndex = 1
        Me.CheckBox_ShowGridDates.Text = "Include Grid Effective/Expire Dates"
        '
        'CheckBox_ShowGridTimes
        '
        Me.CheckBox_ShowGridTimes.Checked = True
        Me.CheckBox_ShowGridTimes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ShowGridTimes.Location = New System.Drawing.Point(32, 96)
        Me.CheckBox_ShowGridTimes.Name = "CheckBox_ShowGridTimes"
        Me.CheckBox_ShowGridTimes.Size = New System.Drawing.Size(200, 16)
        Me.CheckBox_ShowGridTimes.TabIndex = 2
        Me.CheckBox_ShowGridTimes.Text = "Include Time With Dates"
        '
        'CheckBox_ShowGridRemarks
        '
        Me.CheckBox_ShowGridRemarks.Checked = True
        Me.CheckBox_ShowGridRemarks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ShowGridRemarks.Location = New System.Drawing.Point(16, 144)
        Me.CheckBox_ShowGridRemarks.Name = "CheckBox_ShowGridRemarks"
        Me.CheckBox_ShowGridRemarks.Size = New System.Drawing.Size(216, 16)
        Me.CheckBox_ShowGridRemarks.TabIndex = 4
        Me.CheckBox_ShowGridRemarks.Text = "Include Grid Remarks"
        '
        'ComboBoxSort
        '
        Me.ComboBoxSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSort.Location = New System.Drawing.Point(16, 40)
        Me.ComboBoxSort.Name = "ComboBoxSort"
        Me.ComboBoxSort.Size = New System.Drawing.Size(216, 21)
        Me.ComboBoxSort.TabIndex = 0
        '
        'CheckBox_IncludeExpiredGrids
        '
        Me.CheckBox_IncludeExpiredGrids.Location = New System.Drawing.Point(16, 120)
        Me.CheckBox_IncludeExpiredGrids.Name = "CheckBox_IncludeExpiredGrids"
        Me.CheckBox_IncludeExpiredGrids.Size = New System.Drawing.Size(224, 16)
        Me.CheckBox_IncludeExpiredGrids.TabIndex = 3
        Me.CheckBox_IncludeExpiredGrids.Text = "Include Expired Grids"
        '
        'QuickMapGridReportStyle
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 175)
        Me.Controls.Add(Me.CheckBox_IncludeExpiredGrids)
        Me.Controls.Add(Me.ComboBoxSort)
        Me.Controls.Add(Me.CheckBox_ShowGridRemarks)
        Me.Controls.Add(Me.CheckBox_ShowGridTimes)
        Me.Controls.Add(Me.CheckBox_ShowGridDates)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickMapGridReportStyle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Grid Report"
        Me.ResumeLayout(False)

    End Sub

End Class
