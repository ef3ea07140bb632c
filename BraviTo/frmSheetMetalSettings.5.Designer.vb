Partial Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnSmFileNamingLeft As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSuffixSmFileNaming As System.Windows.Forms.TextBox
    Friend WithEvents cboPropertySmFileNaming As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lvwSheetMetalFileNaming As System.Windows.Forms.ListView
    Friend WithEvents grpDrawingNonSheetMetal As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cboDrawingConfig2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cboDrawingTemplates2 As System.Windows.Forms.ComboBox
    Friend WithEvents grpDrawingSheetMetal As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cboDrawingConfig1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkCreateBendLines As System.Windows.Forms.CheckBox
    Friend WithEvents txtInsertSheetMetalPartsList As System.Windows.Forms.TextBox
    Friend WithEvents chkInsertSheetMetalPartsList As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cboDrawingTemplates1 As System.Windows.Forms.ComboBox
End Class
