Partial Class Sys500_06
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CmYokoNum As System.Windows.Forms.ComboBox
    Friend WithEvents PrnLftmargin As System.Windows.Forms.TextBox
    Friend WithEvents PrnTopmargin As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents SmpCbGrClNm As System.Windows.Forms.Label
    Friend WithEvents SmpCbName As System.Windows.Forms.Label
    Friend WithEvents SmpCbKana As System.Windows.Forms.Label
    Friend WithEvents SmpCbSchool As System.Windows.Forms.Label
    Friend WithEvents BtSaveSpace As System.Windows.Forms.Button
    Friend WithEvents BtSaveItem As System.Windows.Forms.Button
    Friend WithEvents BtSaveCard As System.Windows.Forms.Button
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents bt_ClearCond As System.Windows.Forms.Button
    Friend WithEvents CmbUsrGrd As System.Windows.Forms.ComboBox
    Friend WithEvents cb_m22_graduationflg1 As System.Windows.Forms.CheckBox
    Friend WithEvents UsrMakeDayS As Date_YYYYMMDD
    Friend WithEvents UsrMakeDayE As Date_YYYYMMDD
    Friend WithEvents UsrModDayS As Date_YYYYMMDD
    Friend WithEvents UsrModDayE As Date_YYYYMMDD
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CbType2 As System.Windows.Forms.CheckBox
    Friend WithEvents RdBt_UsrSheet As System.Windows.Forms.RadioButton
End Class
