' Declares the form's toolbar controls as public WithEvents fields: panels, picture boxes, combo
' boxes, text boxes, buttons, tool strips and tool strip buttons. Because each field is
' WithEvents, any method with a Handles clause on one of them is bound to whichever instance that
' field currently holds.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports FILECONVERSIONLib
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form
#Region "window styles"
    ''' <summary>
    ''' Public fields let code outside the form read and replace these controls. Assigning a new
    ''' instance moves Handles-bound handlers to it, and setting a field to Nothing detaches them.
    ''' </summary>
    Public WithEvents pctTB3 As System.Windows.Forms.Panel
    Public WithEvents pctTB2Toggle As System.Windows.Forms.PictureBox
    Public WithEvents fraHideTB2 As System.Windows.Forms.Panel
    Public WithEvents comboReadBy As System.Windows.Forms.ComboBox
    Public WithEvents comboReadingVoice As System.Windows.Forms.ComboBox

    Public WithEvents comboReadMode As System.Windows.Forms.ComboBox
    Public WithEvents comboLineSpacing2 As System.Windows.Forms.ComboBox
    Public WithEvents comboTextAlignment2 As System.Windows.Forms.ComboBox
    Public WithEvents comboWritingFontSize2 As System.Windows.Forms.ComboBox
    Public WithEvents comboWritingFont2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' These are plain Buttons rather than a NumericUpDown, and txtWPM is a plain TextBox, so
    ''' neither enforces a step size or a numeric range by itself.
    ''' </summary>
    Public WithEvents spnWPMUp As System.Windows.Forms.Button
    Public WithEvents spnWPMDown As System.Windows.Forms.Button
    Public WithEvents txtWPM As System.Windows.Forms.TextBox
    Public WithEvents pctWPM As System.Windows.Forms.Panel
	Public WithEvents comboZoom As System.Windows.Forms.ComboBox
	Public WithEvents spnZoomIn As System.Windows.Forms.Button
    Public WithEvents spnZoomOut As System.Windows.Forms.Button
    Public WithEvents pctZoom As System.Windows.Forms.Panel
    Public WithEvents cmdLastPage As System.Windows.Forms.Button
    Public WithEvents txtPage As System.Windows.Forms.TextBox
    Public WithEvents spnPageUp As System.Windows.Forms.Button
    Public WithEvents spnPageDown As System.Windows.Forms.Button
    Public WithEvents cmdFirstPage As System.Windows.Forms.Button
    Public WithEvents pctPage As System.Windows.Forms.Panel
    Public WithEvents comboLanguage2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ToolStripButton fields are items, not controls. They show only after being added to a
    ''' ToolStrip's Items collection, and they act as toggles only when CheckOnClick is set.
    ''' </summary>
    Public WithEvents tlbPageThumbnail As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbThumbnailView As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbReading As System.Windows.Forms.ToolStrip
    Public WithEvents tlbSpellCheck2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWordPrediction2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWriting2 As System.Windows.Forms.ToolStrip
    Public WithEvents tsbBold2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbItalic2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbUnderline2 As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbWritingFontStyle2 As System.Windows.Forms.ToolStrip
    Public WithEvents pctTB2 As System.Windows.Forms.Panel
    Public WithEvents pctTB1SmallToggle As System.Windows.Forms.PictureBox

#End Region
End Class
