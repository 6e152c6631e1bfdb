Partial Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtImageBlue As System.Windows.Forms.TextBox
    Friend WithEvents txtImageGamma As System.Windows.Forms.TextBox
    Friend WithEvents btnImageShow As System.Windows.Forms.Button
    Friend WithEvents btnImageHide As System.Windows.Forms.Button
    Friend WithEvents btnImageShowVGIN As System.Windows.Forms.Button
    Friend WithEvents tabFlags As System.Windows.Forms.TabPage
    Friend WithEvents cbFlagAutoName As System.Windows.Forms.CheckBox
    Friend WithEvents btnFlagsClearAll As System.Windows.Forms.Button
    Friend WithEvents btnFlagsAdd As System.Windows.Forms.Button
    Friend WithEvents btnFlagsShowAll As System.Windows.Forms.Button
    Friend WithEvents lbFlags As System.Windows.Forms.ListBox
    Friend WithEvents btnFlagsAddLatLong As System.Windows.Forms.Button
    Friend WithEvents txtFlagLatitude As System.Windows.Forms.TextBox
    Friend WithEvents txtFlagLongitude As System.Windows.Forms.TextBox
End Class
