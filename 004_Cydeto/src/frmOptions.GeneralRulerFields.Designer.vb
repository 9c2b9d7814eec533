Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Public WithEvents comboRulerUnits As System.Windows.Forms.ComboBox
    Public WithEvents chkRuler As System.Windows.Forms.CheckBox
    Public WithEvents Line10 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Line9 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblMyZoom As System.Windows.Forms.Label
    Public WithEvents Line8 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblRecentFiles2 As System.Windows.Forms.Label
    Public WithEvents lblRecentFiles1 As System.Windows.Forms.Label
    Public WithEvents lblRulerUnits As System.Windows.Forms.Label
    Public WithEvents Line7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents fraGeneral As System.Windows.Forms.Panel
End Class
