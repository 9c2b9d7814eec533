' Holds the options form's construction, disposal, per-instance state and the control fields for
' the word prediction, scanning and spell-check panes. The constructor builds the designer
' controls, then runs Initialize while DefaultingValues is still True, and clears the flag only
' after setup finishes, so values loaded during setup are not counted as unsaved edits. The
' pane-number bounds are read once from the OptionSettingPaneId enum when the form is created.
Imports System.ComponentModel

Partial Friend Class frmOptions
    Inherits Form

    Private lastOptionPane As OptionSettingPaneId = OptionSettingPaneId.OPT_TAB_GENERAL
    ''' <summary>
    ''' New String(9) {} makes ten elements, indexes 0 through 9, all Nothing until filled.
    ''' </summary>
    Private tempPrChkItems() As String = New String(9) {} ' place to save checkbox list before printing/PDF 
    ''' <summary>
    ''' Also ten slots, 0 through 9, shared with other code because it is Friend.
    ''' </summary>
    Friend tempReviewItems() As reviewItem = New reviewItem(9) {} ' place to save item list before printing/PDF

    ''' <summary>
    ''' Field initializers run before the constructor body, so these bounds are already set when
    ''' Initialize runs.
    ''' </summary>
    Private ReadOnly _maxTabEnumValue As Integer = varModule.GetMaxEnumValue(Of OptionSettingPaneId)()

    Private ReadOnly _minTabEnumValue As Integer = varModule.GetMinEnumValue(Of OptionSettingPaneId)()
    ''' <summary>
    ''' Set when a keypress has been handled, so the key-up that follows it can be skipped instead
    ''' of acted on.
    ''' </summary>
    Private bNoMoreUpDontSayDown As Boolean = False ' Lets FrmOptions Keydown knoe when it gets the message to 
    ' ignore the keyup message that CMDs Keypress would cause.

    Private _loadingKeyMappingData As Boolean = False
    Private _changingFunctionMappedToKeyFromSelectedKeyList As Boolean = False
    Private _resettingFunctionMappedToKeyList As Boolean = False

    ' This is set to prevent the text box change events from activating the NeedToSave flag and
    ' putting lots of messages up about unsaved changes
    Friend DefaultingValues As Boolean = True

    ''' <summary>
    ''' The debugger steps over this constructor, so breakpoints belong in Initialize.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        ' Runs while DefaultingValues is True, so change events fired by filling the controls are
        ' treated as setup, not as user edits.
        Initialize()
        DefaultingValues = False
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; when Disposing is False,
        ' only the base cleanup runs.
        If Disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this class bind to these controls, which
    ''' InitializeComponent creates.
    ''' </summary>
    Public WithEvents chkWPAddToSpell As System.Windows.Forms.CheckBox
    Public WithEvents chkWPTrainOnTyping As System.Windows.Forms.CheckBox
    Public WithEvents cmdWPEditList As System.Windows.Forms.Button
    Public WithEvents chkWPPhoneticSpelling As System.Windows.Forms.CheckBox
    Public WithEvents chkWPAskSpell As System.Windows.Forms.CheckBox
    Public WithEvents chkWPDictAuto As System.Windows.Forms.CheckBox
    Public WithEvents fraWordPrediction As System.Windows.Forms.Panel
    Public WithEvents comboOCRSpeed As System.Windows.Forms.ComboBox
    Public WithEvents chkTWAINUI As System.Windows.Forms.CheckBox
    Public WithEvents chkBlockThreshold As System.Windows.Forms.CheckBox
    Public WithEvents chkDespeckle As System.Windows.Forms.CheckBox
    Public WithEvents chkDeskew As System.Windows.Forms.CheckBox
    Public WithEvents chkColumns As System.Windows.Forms.CheckBox
    Public WithEvents chkDisplayNewScans As System.Windows.Forms.CheckBox
    Public WithEvents chkWhiteOnBlack As System.Windows.Forms.CheckBox
    Public WithEvents chkScanLangFollows As System.Windows.Forms.CheckBox
    Public WithEvents comboOCREngine As System.Windows.Forms.ComboBox
    Public WithEvents cmdDefaultBatchInterval As System.Windows.Forms.Button
    Public WithEvents txtBatchInterval As System.Windows.Forms.TextBox
    Public WithEvents chkSaveBrite As System.Windows.Forms.CheckBox
    Public WithEvents txtBrightness As System.Windows.Forms.TextBox
    Public WithEvents cmdDefaultBrightness As System.Windows.Forms.Button
    Public WithEvents txtMyConfidence As System.Windows.Forms.TextBox
    Public WithEvents lblOCRSpeed As System.Windows.Forms.Label
    Public WithEvents Line33 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents lblScanEngine As System.Windows.Forms.Label
    Public WithEvents lblScanLanguage As System.Windows.Forms.Label
    Public WithEvents Line32 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Line31 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents lblBrtAdvice As System.Windows.Forms.Label
    Public WithEvents Line29 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents lblConfidence As System.Windows.Forms.Label
    Public WithEvents fraScanning As System.Windows.Forms.Panel

    ''' <summary>
    ''' The spell-check pane's controls follow the scanning ones.
    ''' </summary>
    Public WithEvents chkAutoSpell As System.Windows.Forms.CheckBox
    Public WithEvents cmdEditPrivateSpellCheckDictionary As System.Windows.Forms.Button
    Public WithEvents comboEnglishSpellCheckDialect As System.Windows.Forms.ComboBox
    Public WithEvents comboSpellSuggestions As System.Windows.Forms.ComboBox
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents lblLimitSpell As System.Windows.Forms.Label
End Class
