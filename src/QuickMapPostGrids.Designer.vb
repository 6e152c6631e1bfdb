<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class QuickMapPostGrids
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents labelStatus As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labelGridsTotal As System.Windows.Forms.Label
    Friend WithEvents labelGridsPosted As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents labelTimeRunning As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents labelTimeToGo As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents labelGridsPostErrors As System.Windows.Forms.Label
    Friend WithEvents ListViewErrors As System.Windows.Forms.ListView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents labelHeader As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.labelHeader = New System.Windows.Forms.Label()
        Me.labelStatus = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labelGridsTotal = New System.Windows.Forms.Label()
        Me.labelGridsPosted = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.labelTimeRunning = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.labelTimeToGo = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labelGridsPostErrors = New System.Windows.Forms.Label()
        Me.ListViewErrors = New System.Windows.Forms.ListView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(15, 312)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(357, 16)
        Me.ProgressBar.TabIndex = 0
        '
        'labelHeader
        '
        Me.labelHeader.BackColor = System.Drawing.Color.Yellow
        Me.labelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.labelHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelHeader.ForeColor = System.Drawing.Color.Blue
        Me.labelHeader.Location = New System.Drawing.Point(0, 0)
        Me.labelHeader.Name = "labelHeader"
        Me.labelHeader.Size = New System.Drawing.Size(386, 40)
        Me.labelHeader.TabIndex = 25
        Me.labelHeader.Text = "POSTING"
        Me.labelHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelStatus
        '
        Me.labelStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labelStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelStatus.Location = New System.Drawing.Point(30, 280)
        Me.labelStatus.Name = "labelStatus"
        Me.labelStatus.Size = New System.Drawing.Size(327, 24)
        Me.labelStatus.TabIndex = 27
        Me.labelStatus.Text = "Connecting To Server ..."
        Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Polygons:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelGridsTotal
        '
        Me.labelGridsTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelGridsTotal.Location = New System.Drawing.Point(72, 48)
        Me.labelGridsTotal.Name = "labelGridsTotal"
        Me.labelGridsTotal.Size = New System.Drawing.Size(56, 16)
        Me.labelGridsTotal.TabIndex = 29
        Me.labelGridsTotal.Text = "0"
        '
        'labelGridsPosted
        '
        Me.labelGridsPosted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelGridsPosted.Location = New System.Drawing.Point(72, 72)
        Me.labelGridsPosted.Name = "labelGridsPosted"
        Me.labelGridsPosted.Size = New System.Drawing.Size(56, 16)
        Me.labelGridsPosted.TabIndex = 30
        Me.labelGridsPosted.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Posted:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelTimeRunning
        '
        Me.labelTimeRunning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelTimeRunning.Location = New System.Drawing.Point(200, 48)
        Me.labelTimeRunning.Name = "labelTimeRunning"
        Me.labelTimeRunning.Size = New System.Drawing.Size(64, 16)
        Me.labelTimeRunning.TabIndex = 32
        Me.labelTimeRunning.Text = "00:00:00"
        Me.labelTimeRunning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(296, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 33
        Me.btnCancel.Text = "ABORT"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(136, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "To Go:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(136, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Time:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelTimeToGo
        '
        Me.labelTimeToGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelTimeToGo.Location = New System.Drawing.Point(200, 72)
        Me.labelTimeToGo.Name = "labelTimeToGo"
        Me.labelTimeToGo.Size = New System.Drawing.Size(64, 16)
        Me.labelTimeToGo.TabIndex = 36
        Me.labelTimeToGo.Text = "--:--:--"
        Me.labelTimeToGo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(296, 48)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 37
        Me.btnOK.Text = "OK"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Errors:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelGridsPostErrors
        '
        Me.labelGridsPostErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelGridsPostErrors.Location = New System.Drawing.Point(72, 96)
        Me.labelGridsPostErrors.Name = "labelGridsPostErrors"
        Me.labelGridsPostErrors.Size = New System.Drawing.Size(56, 16)
        Me.labelGridsPostErrors.TabIndex = 38
        Me.labelGridsPostErrors.Text = "0"
        '
        'ListViewErrors
        '
        Me.ListViewErrors.Location = New System.Drawing.Point(9, 137)
        Me.ListViewErrors.Name = "ListViewErrors"
        Me.ListViewErrors.Size = New System.Drawing.Size(368, 136)
        Me.ListViewErrors.TabIndex = 40
        Me.ListViewErrors.View = System.Windows.Forms.View.Details
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Location = New System.Drawing.Point(9, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(368, 18)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "Error Details"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'QuickMapPostGrids
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(386, 335)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ListViewErrors)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.labelGridsPostErrors)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.labelTimeToGo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.labelTimeRunning)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.labelGridsPosted)
        Me.Controls.Add(Me.labelGridsTotal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.labelStatus)
        Me.Controls.Add(Me.labelHeader)
        Me.Controls.Add(Me.ProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "QuickMapPostGrids"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Posting Polygon Selections"
        Me.ResumeLayout(False)

    End Sub

End Class
