Partial Public Class QuickMapColorLegend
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Picture_New_Active As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_New_Active_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_Existing_Expired As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_Existing_Active As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_Existing_Active_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Picture_Existing_Future As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_New_Future As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Picture_Existing_Future_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_New_Future_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Picture_ALT_Existing_Future_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Picture_ALT_Existing_Future As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Picture_ALT_Existing_Active_Expires As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_ALT_Existing_Active As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_ALT_Existing_Expired As System.Windows.Forms.PictureBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Picture_New_Active = New System.Windows.Forms.PictureBox
        Me.Picture_New_Active_Expires = New System.Windows.Forms.PictureBox
        Me.Picture_Existing_Expired = New System.Windows.Forms.PictureBox
        Me.Picture_Existing_Active = New System.Windows.Forms.PictureBox
        Me.Picture_Existing_Active_Expires = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Picture_Existing_Future = New System.Windows.Forms.PictureBox
        Me.Picture_New_Future = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Picture_Existing_Future_Expires = New System.Windows.Forms.PictureBox
        Me.Picture_New_Future_Expires = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Picture_ALT_Existing_Future_Expires = New System.Windows.Forms.PictureBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Picture_ALT_Existing_Future = New System.Windows.Forms.PictureBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Picture_ALT_Existing_Active_Expires = New System.Windows.Forms.PictureBox
        Me.Picture_ALT_Existing_Active = New System.Windows.Forms.PictureBox
        Me.Picture_ALT_Existing_Expired = New System.Windows.Forms.PictureBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Existing Polygons:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "New Polygons:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Expired"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(136, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Active"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(248, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Active (+Expires)"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(248, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Active (+Expires)"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(136, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Active"
        '
        'Picture_New_Active
        '
        Me.Picture_New_Active.BackColor = System.Drawing.Color.Beige
        Me.Picture_New_Active.Location = New System.Drawing.Point(136, 48)
        Me.Picture_New_Active.Name = "Picture_New_Active"
        Me.Picture_New_Active.Size = New System.Drawing.Size(96, 96)
        Me.Picture_New_Active.TabIndex = 7
        Me.Picture_New_Active.TabStop = False
        '
        'Picture_New_Active_Expires
        '
        Me.Picture_New_Active_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_New_Active_Expires.Location = New System.Drawing.Point(248, 48)
        Me.Picture_New_Active_Expires.Name = "Picture_New_Active_Expires"
        Me.Picture_New_Active_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_New_Active_Expires.TabIndex = 8
        Me.Picture_New_Active_Expires.TabStop = False
        '
        'Picture_Existing_Expired
        '
        Me.Picture_Existing_Expired.BackColor = System.Drawing.Color.Beige
        Me.Picture_Existing_Expired.Location = New System.Drawing.Point(24, 192)
        Me.Picture_Existing_Expired.Name = "Picture_Existing_Expired"
        Me.Picture_Existing_Expired.Size = New System.Drawing.Size(96, 96)
        Me.Picture_Existing_Expired.TabIndex = 9
        Me.Picture_Existing_Expired.TabStop = False
        '
        'Picture_Existing_Active
        '
        Me.Picture_Existing_Active.BackColor = System.Drawing.Color.Beige
        Me.Picture_Existing_Active.Location = New System.Drawing.Point(136, 192)
        Me.Picture_Existing_Active.Name = "Picture_Existing_Active"
        Me.Picture_Existing_Active.Size = New System.Drawing.Size(96, 96)
        Me.Picture_Existing_Active.TabIndex = 10
        Me.Picture_Existing_Active.TabStop = False
        '
        'Picture_Existing_Active_Expires
        '
        Me.Picture_Existing_Active_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_Existing_Active_Expires.Location = New System.Drawing.Point(248, 192)
        Me.Picture_Existing_Active_Expires.Name = "Picture_Existing_Active_Expires"
        Me.Picture_Existing_Active_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_Existing_Active_Expires.TabIndex = 11
        Me.Picture_Existing_Active_Expires.TabStop = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Expired"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 96)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "N/A"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Picture_Existing_Future
        '
        Me.Picture_Existing_Future.BackColor = System.Drawing.Color.Beige
        Me.Picture_Existing_Future.Location = New System.Drawing.Point(360, 192)
        Me.Picture_Existing_Future.Name = "Picture_Existing_Future"
        Me.Picture_Existing_Future.Size = New System.Drawing.Size(96, 96)
        Me.Picture_Existing_Future.TabIndex = 17
        Me.Picture_Existing_Future.TabStop = False
        '
        'Picture_New_Future
        '
        Me.Picture_New_Future.BackColor = System.Drawing.Color.Beige
        Me.Picture_New_Future.Location = New System.Drawing.Point(360, 48)
        Me.Picture_New_Future.Name = "Picture_New_Future"
        Me.Picture_New_Future.Size = New System.Drawing.Size(96, 96)
        Me.Picture_New_Future.TabIndex = 16
        Me.Picture_New_Future.TabStop = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(360, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Future"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(360, 176)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Future"
        '
        'Picture_Existing_Future_Expires
        '
        Me.Picture_Existing_Future_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_Existing_Future_Expires.Location = New System.Drawing.Point(472, 192)
        Me.Picture_Existing_Future_Expires.Name = "Picture_Existing_Future_Expires"
        Me.Picture_Existing_Future_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_Existing_Future_Expires.TabIndex = 21
        Me.Picture_Existing_Future_Expires.TabStop = False
        '
        'Picture_New_Future_Expires
        '
        Me.Picture_New_Future_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_New_Future_Expires.Location = New System.Drawing.Point(472, 48)
        Me.Picture_New_Future_Expires.Name = "Picture_New_Future_Expires"
        Me.Picture_New_Future_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_New_Future_Expires.TabIndex = 20
        Me.Picture_New_Future_Expires.TabStop = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(472, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 16)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "Future (+Expires)"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(472, 176)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 16)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Future (+Expires)"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 296)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(208, 20)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Existing Grids:"
        '
        'Picture_ALT_Existing_Future_Expires
        '
        Me.Picture_ALT_Existing_Future_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_ALT_Existing_Future_Expires.Location = New System.Drawing.Point(472, 336)
        Me.Picture_ALT_Existing_Future_Expires.Name = "Picture_ALT_Existing_Future_Expires"
        Me.Picture_ALT_Existing_Future_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_ALT_Existing_Future_Expires.TabIndex = 32
        Me.Picture_ALT_Existing_Future_Expires.TabStop = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(472, 320)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 16)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Future (+Expires)"
        '
        'Picture_ALT_Existing_Future
        '
        Me.Picture_ALT_Existing_Future.BackColor = System.Drawing.Color.Beige
        Me.Picture_ALT_Existing_Future.Location = New System.Drawing.Point(360, 336)
        Me.Picture_ALT_Existing_Future.Name = "Picture_ALT_Existing_Future"
        Me.Picture_ALT_Existing_Future.Size = New System.Drawing.Size(96, 96)
        Me.Picture_ALT_Existing_Future.TabIndex = 30
        Me.Picture_ALT_Existing_Future.TabStop = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(360, 320)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 16)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Future"
        '
        'Picture_ALT_Existing_Active_Expires
        '
        Me.Picture_ALT_Existing_Active_Expires.BackColor = System.Drawing.Color.Beige
        Me.Picture_ALT_Existing_Active_Expires.Location = New System.Drawing.Point(248, 336)
        Me.Picture_ALT_Existing_Active_Expires.Name = "Picture_ALT_Existing_Active_Expires"
        Me.Picture_ALT_Existing_Active_Expires.Size = New System.Drawing.Size(96, 96)
        Me.Picture_ALT_Existing_Active_Expires.TabIndex = 28
        Me.Picture_ALT_Existing_Active_Expires.TabStop = False
        '
        'Picture_ALT_Existing_Active
        '
        Me.Picture_ALT_Existing_Active.BackColor = System.Drawing.Color.Beige
        Me.Picture_ALT_Existing_Active.Location = New System.Drawing.Point(136, 336)
        Me.Picture_ALT_Existing_Active.Name = "Picture_ALT_Existing_Active"
        Me.Picture_ALT_Existing_Active.Size = New System.Drawing.Size(96, 96)
        Me.Picture_ALT_Existing_Active.TabIndex = 27
        Me.Picture_ALT_Existing_Active.TabStop = False
        '
        'Picture_ALT_Existing_Expired
        '
        Me.Picture_ALT_Existing_Expired.BackColor = System.Drawing.Color.Beige
        Me.Picture_ALT_Existing_Expired.Location = New System.Drawing.Point(24, 336)
        Me.Picture_ALT_Existing_Expired.Name = "Picture_ALT_Existing_Expired"
        Me.Picture_ALT_Existing_Expired.Size = New System.Drawing.Size(96, 96)
        Me.Picture_ALT_Existing_Expired.TabIndex = 26
        Me.Picture_ALT_Existing_Expired.TabStop = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(248, 320)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 16)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "Active (+Expires)"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(136, 320)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 16)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Active"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(24, 320)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 16)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Expired"
        '
        'QuickMapColorLegend
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 437)
        Me.Controls.Add(Me.Picture_ALT_Existing_Future_Expires)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Picture_ALT_Existing_Future)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Picture_ALT_Existing_Active_Expires)
        Me.Controls.Add(Me.Picture_ALT_Existing_Active)
        Me.Controls.Add(Me.Picture_ALT_Existing_Expired)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Picture_Existing_Future_Expires)
        Me.Controls.Add(Me.Picture_New_Future_Expires)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Picture_Existing_Future)
        Me.Controls.Add(Me.Picture_New_Future)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Picture_Existing_Active_Expires)
        Me.Controls.Add(Me.Picture_Existing_Active)
        Me.Controls.Add(Me.Picture_Existing_Expired)
        Me.Controls.Add(Me.Picture_New_Active_Expires)
        Me.Controls.Add(Me.Picture_New_Active)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickMapColorLegend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color Legend"
        Me.ResumeLayout(False)

    End Sub

End Class
