Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    Public WithEvents tlbTB1Small As System.Windows.Forms.ToolStrip
    Public WithEvents pctTB1Small As System.Windows.Forms.Panel
    Public WithEvents pctTB1LargeToggle As System.Windows.Forms.PictureBox
    Public WithEvents tlbTB1Large As System.Windows.Forms.ToolStrip
    Public WithEvents pctTB1Large As System.Windows.Forms.Panel
    Public WithEvents pctTB0SmallToggle As System.Windows.Forms.PictureBox
    Public WithEvents tlbTB0Small As System.Windows.Forms.ToolStrip
    Public WithEvents pctTB0Small As System.Windows.Forms.Panel
    Public WithEvents pctTB0LargeToggle As System.Windows.Forms.PictureBox
    Public WithEvents tlbTB0Large As System.Windows.Forms.ToolStrip
    Public WithEvents pctTB0Large As System.Windows.Forms.Panel
    Public WithEvents fraTBSep4 As System.Windows.Forms.GroupBox
    Public WithEvents fraTBSep3 As System.Windows.Forms.GroupBox
    Public WithEvents fraTBSep2 As System.Windows.Forms.GroupBox
    Public WithEvents fraTBSep1 As System.Windows.Forms.GroupBox
    Public WithEvents pctToolbars As System.Windows.Forms.Panel
    Public WithEvents cmdFindAdvanced As System.Windows.Forms.Button
    Public WithEvents cmdFindCancel As System.Windows.Forms.Button
    Public WithEvents cmdFindNext As System.Windows.Forms.Button
    Public WithEvents txtFind As System.Windows.Forms.TextBox
    Public WithEvents lblFind As System.Windows.Forms.Label
    Public WithEvents pctFind As System.Windows.Forms.Panel
    Public WithEvents tmrSpinRepeat As System.Windows.Forms.Timer
    Public WithEvents status As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents page As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents asr As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents sbrStatusBar As System.Windows.Forms.StatusStrip
    Public WithEvents LargeImages As System.Windows.Forms.ImageList
    Public WithEvents SmallImages As System.Windows.Forms.ImageList
    Public WithEvents KeypadTimer As System.Windows.Forms.Timer
    Public WithEvents pctTB0Active As System.Windows.Forms.PictureBox
    Public WithEvents pctTB1Active As System.Windows.Forms.PictureBox
    Public WithEvents pctTB2Active As System.Windows.Forms.PictureBox
    Public WithEvents pctTB3Active As System.Windows.Forms.PictureBox
    Public WithEvents pctTBInactive As System.Windows.Forms.PictureBox
    Public WithEvents cmdThumbDown As System.Windows.Forms.Button
    Public WithEvents cmdThumbRight As System.Windows.Forms.Button
    Public WithEvents cmdThumbLeft As System.Windows.Forms.Button
    Public WithEvents cmdThumbUp As System.Windows.Forms.Button
    Public WithEvents fraThumbControls As System.Windows.Forms.GroupBox
    Public WithEvents TTS1 As AxTTSLib.AxTTS
    Public WithEvents imgShrink As System.Windows.Forms.PictureBox
    Public WithEvents pctThumbHolder As System.Windows.Forms.Panel
End Class
