' Declares control fields of the options form, which its other partial-class parts use to create,
' lay out and handle these controls.
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports CredentialManagement
Imports Newtonsoft.Json.Linq

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these fields' events, and assigning
    ''' another control to a field moves those handlers to it.
    ''' </summary>
    Public WithEvents fraWritingTools As System.Windows.Forms.Panel
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' If both radio buttons share a parent container, they act as one group, so checking one
    ''' clears the other.
    ''' </summary>
    Public WithEvents optPDFMode2 As System.Windows.Forms.RadioButton
    Public WithEvents optPDFMode1 As System.Windows.Forms.RadioButton
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents chkSavedPageZoomOverride As System.Windows.Forms.CheckBox
    Public WithEvents autoReadingRestartEnabledCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents fraKeyMapping As System.Windows.Forms.Panel
#End Region
End Class
