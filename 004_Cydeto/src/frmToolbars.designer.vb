Partial Class frmToolbars
    Inherits System.Windows.Forms.Form

    Public WithEvents _pctTBToggle_1 As System.Windows.Forms.PictureBox
    Public WithEvents _pbSep1_0 As System.Windows.Forms.PictureBox
    Public WithEvents _tbActiveSmall_1 As System.Windows.Forms.ToolStrip
    Public WithEvents _tbActiveLarge_1 As System.Windows.Forms.ToolStrip
    Public WithEvents _fraActive_1 As System.Windows.Forms.GroupBox
    Public WithEvents _tabToolbars_TabPage1 As System.Windows.Forms.TabPage

    Public WithEvents _cmdClear_2 As System.Windows.Forms.Button
    Public WithEvents _cmdDefault_2 As System.Windows.Forms.Button
    Public WithEvents _cmdRemove_2 As System.Windows.Forms.Button
    Public WithEvents _cmdAdd_2 As System.Windows.Forms.Button
    Public WithEvents _pbTBAddRemoveControls_2 As System.Windows.Forms.Panel
    Public WithEvents _pctTBToggle_2 As System.Windows.Forms.PictureBox
    Public WithEvents _tbActive_2 As System.Windows.Forms.ToolStrip
    Public WithEvents _fraActive_2 As System.Windows.Forms.GroupBox
    Public WithEvents _tbInactive_2 As System.Windows.Forms.ToolStrip
    Public WithEvents _fraInactive_2 As System.Windows.Forms.GroupBox
    Public WithEvents _txtToolbarName_2 As System.Windows.Forms.TextBox
    Public WithEvents _chkVisible_2 As System.Windows.Forms.CheckBox
    Public WithEvents _lblName_2 As System.Windows.Forms.Label
    Public WithEvents _pbDetailControls_2 As System.Windows.Forms.Panel
    Public WithEvents _fraDetails_2 As System.Windows.Forms.GroupBox
    Public WithEvents _tabToolbars_TabPage2 As System.Windows.Forms.TabPage

    Public WithEvents _pctTBToggle_3 As System.Windows.Forms.PictureBox
    Public WithEvents _tbActive_3 As System.Windows.Forms.ToolStrip
    Public WithEvents _fraActive_3 As System.Windows.Forms.GroupBox
    Public WithEvents _cmdAdd_3 As System.Windows.Forms.Button
    Public WithEvents _cmdRemove_3 As System.Windows.Forms.Button
    Public WithEvents _cmdDefault_3 As System.Windows.Forms.Button
    Public WithEvents _cmdClear_3 As System.Windows.Forms.Button
    Public WithEvents _pbTBAddRemoveControls_3 As System.Windows.Forms.Panel
    Public WithEvents _tbInactive_3 As System.Windows.Forms.ToolStrip
    Public WithEvents _fraInactive_3 As System.Windows.Forms.GroupBox
    Public WithEvents _chkVisible_3 As System.Windows.Forms.CheckBox
    Public WithEvents _txtToolbarName_3 As System.Windows.Forms.TextBox
    Public WithEvents _lblName_3 As System.Windows.Forms.Label
    Public WithEvents _pbDetailControls_3 As System.Windows.Forms.Panel
    Public WithEvents _fraDetails_3 As System.Windows.Forms.GroupBox
    Public WithEvents _tabToolbars_TabPage3 As System.Windows.Forms.TabPage

    Public WithEvents tabToolbars As System.Windows.Forms.TabControl
    Public WithEvents lblTBAlign As System.Windows.Forms.Label
End Class
