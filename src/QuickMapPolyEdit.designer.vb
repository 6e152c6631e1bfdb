Partial Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBoxGridNames As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGridDates As System.Windows.Forms.CheckBox
    Friend WithEvents btnMapLegend As System.Windows.Forms.Button
    Friend WithEvents btnRevertChanges As System.Windows.Forms.Button
    Friend WithEvents CheckBoxCountyGrids As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearElements As System.Windows.Forms.Button

    Friend WithEvents TabDates As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox_CURRENT_ExpireIsNever As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CURRENT_EffectiveIsNow As System.Windows.Forms.CheckBox
    Friend WithEvents DateTime_CURRENT_Expire As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTime_CURRENT_Effective As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox_NEW_ExpireIsNever As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NEW_EffectiveIsNow As System.Windows.Forms.CheckBox
    Friend WithEvents DateTime_NEW_Expire As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTime_NEW_Effective As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDefaultRemarks As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_PolygonRemarks As System.Windows.Forms.CheckBox
    Friend WithEvents TabReports As System.Windows.Forms.TabPage
    Friend WithEvents btnReportGridList As System.Windows.Forms.Button
    Friend WithEvents btnSaveMapImage As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnPrintMapImage As System.Windows.Forms.Button
    Friend WithEvents PrintDocument_PrintImage As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocument_GridListReport As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnModeDelete As System.Windows.Forms.Button
    Friend WithEvents btnModeCopy As System.Windows.Forms.Button
    Friend WithEvents btnModeUndo As System.Windows.Forms.Button
    Friend WithEvents btnModeModifyRemarks As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents PrintDocument_GridChangesReport As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnModeDateView As System.Windows.Forms.Button
    Friend WithEvents btnPolyAdd As System.Windows.Forms.Button
    Friend WithEvents btnPolyEdit As System.Windows.Forms.Button
    Friend WithEvents btnPolySaveChanges As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_HidePoly As System.Windows.Forms.CheckBox
    Friend WithEvents btnModeModify As System.Windows.Forms.Button
End Class
