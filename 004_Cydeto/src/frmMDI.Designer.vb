Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        IsInitializing = True
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        IsInitializing = False
    End Sub

    Public WithEvents tmrASA As System.Windows.Forms.Timer
    Public WithEvents pctTB3Toggle As System.Windows.Forms.PictureBox
    Public WithEvents comboReadBy2 As System.Windows.Forms.ComboBox
    Public WithEvents fraHideTB3 As System.Windows.Forms.Panel
    Public WithEvents comboReadingVoice2 As System.Windows.Forms.ComboBox
    Public WithEvents comboWritingFont As System.Windows.Forms.ComboBox
    Public WithEvents comboWritingFontSize As System.Windows.Forms.ComboBox
    Public WithEvents comboTextAlignment As System.Windows.Forms.ComboBox
    Public WithEvents comboLineSpacing As System.Windows.Forms.ComboBox
    Public WithEvents comboReadMode2 As System.Windows.Forms.ComboBox
    Public WithEvents txtWPM2 As System.Windows.Forms.TextBox
    Public WithEvents spnWPMDown2 As System.Windows.Forms.Button
    Public WithEvents spnWPMUp2 As System.Windows.Forms.Button
    Public WithEvents pctWPM2 As System.Windows.Forms.Panel
    Public WithEvents spnZoomOut2 As System.Windows.Forms.Button
    Public WithEvents spnZoomIn2 As System.Windows.Forms.Button
    Public WithEvents comboZoom2 As System.Windows.Forms.ComboBox
    Public WithEvents pctZoom2 As System.Windows.Forms.Panel
    Public WithEvents cmdFirstPage2 As System.Windows.Forms.Button
    Public WithEvents spnPageDown2 As System.Windows.Forms.Button
    Public WithEvents spnPageUp2 As System.Windows.Forms.Button
    Public WithEvents txtPage2 As System.Windows.Forms.TextBox
    Public WithEvents cmdLastPage2 As System.Windows.Forms.Button
    Public WithEvents pctPage2 As System.Windows.Forms.Panel
    Public WithEvents comboLanguage As System.Windows.Forms.ComboBox
    Public WithEvents tlbBold As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbItalic As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbUnderline As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWritingFontStyle As System.Windows.Forms.ToolStrip
    Public WithEvents tlbSpellCheck As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWordPrediction As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWriting As System.Windows.Forms.ToolStrip
    Public WithEvents tlbPageThumbnail2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbThumbnailView2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbReading2 As System.Windows.Forms.ToolStrip
End Class
