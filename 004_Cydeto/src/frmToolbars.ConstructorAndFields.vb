' Holds the fields, constructor and disposal for a dialog form that edits sets of toolbars.
' Controls that repeat on each toolbar-set tab exist twice: as named WithEvents fields with
' numeric suffixes, and as slots in the parallel arrays declared first. The arrays are declared
' empty here, so code elsewhere must fill them before indexing them. The constructor runs the
' designer setup between raising and lowering the IsInitializing flag.
Partial Friend Class frmToolbars
    Inherits System.Windows.Forms.Form

    Dim hlArray() As Short = {16, 17, 18, 19, 41, 42, 43, 44}
    ''' <summary>
    ''' A Visual Basic bound is the highest index, so each array declared with (3) has four slots,
    ''' indices 0 to 3. The same index picks matching controls across these parallel arrays.
    ''' </summary>
    Dim arrCmdLeft(3) As Button
    Dim arrCmdRight(3) As Button

    'Controls specific to individual tabs (toolbar sets)
    Dim arrCmdAdd(3) As Button
    Dim arrCmdRemove(3) As Button
    Dim arrCmdClear(3) As Button
    Dim arrCmdDefault(3) As Button
    Dim arrChkVisible(3) As CheckBox
    ''' <summary>
    ''' With a bound of 1, this array has only two slots. Index 2 or 3, which is valid for the
    ''' four-slot arrays, throws here.
    ''' </summary>
    Dim arrComboSize(1) As ComboBox
    Dim arrFraActive(3) As GroupBox
    Dim arrFraDetails(3) As GroupBox
    Dim arrFraInactive(3) As GroupBox
    Dim arrPBDetailControls(3) As Panel
    Dim arrPBTBAddRemoveControls(3) As Panel
    Dim arrPctTBToggle(3) As PictureBox
    Dim arrTxtToolbarName(3) As TextBox
    ''' <summary>
    ''' The large and small active toolbars have two slots each, while arrTBActive has four. Code
    ''' that uses one index across these arrays must keep it to 0 or 1.
    ''' </summary>
    Dim arrTbActiveLarge(1) As ToolStrip
    Dim arrTbActiveSmall(1) As ToolStrip
    Dim arrTBActive(3) As ToolStrip
    Dim arrTBInactive(3) As ToolStrip

    Public WithEvents comboTBAlign As ComboBox
    Public WithEvents cmdHelp As Button
    Public WithEvents cmdOK As Button
    Public WithEvents cmdApply As Button
    Public WithEvents cmdCancel As Button
    Public WithEvents pbDialogControls As Panel
    Public WithEvents chkToolbarToggles As CheckBox
    Public WithEvents cmdSaveButtonSet As Button
    Public WithEvents comboView As ComboBox
    Public WithEvents lblToolbarSet As Label
    Public WithEvents pbToolbarSet As Panel
    Public WithEvents ilControls As ImageList
    Public WithEvents _txtToolbarName_0 As TextBox
    Public WithEvents _chkVisible_0 As CheckBox
    Public WithEvents _comboSize_0 As ComboBox
    Public WithEvents _lblSize_0 As Label
    Public WithEvents _lblName_0 As Label
    Public WithEvents _pbDetailControls_0 As Panel
    Public WithEvents _fraDetails_0 As GroupBox
    Public WithEvents _tbInactive_0 As ToolStrip
    Public WithEvents _fraInactive_0 As GroupBox
    Public WithEvents _pctTBToggle_0 As PictureBox
    Public WithEvents _pbSep0_0 As PictureBox
    Public WithEvents _tbActiveSmall_0 As ToolStrip
    Public WithEvents _tbActiveLarge_0 As ToolStrip
    Public WithEvents _fraActive_0 As GroupBox
    Public WithEvents _cmdClear_0 As Button
    Public WithEvents _cmdDefault_0 As Button
    Public WithEvents _cmdRemove_0 As Button
    Public WithEvents _cmdAdd_0 As Button
    Public WithEvents _pbTBAddRemoveControls_0 As Panel
    Public WithEvents _tabToolbars_TabPage0 As TabPage
    Public WithEvents _comboSize_1 As ComboBox
    Public WithEvents _chkVisible_1 As CheckBox
    Public WithEvents _txtToolbarName_1 As TextBox
    Public WithEvents _lblName_1 As Label
    Public WithEvents _lblSize_1 As Label
    Public WithEvents _pbDetailControls_1 As Panel
    Public WithEvents _fraDetails_1 As GroupBox
    Public WithEvents _tbInactive_1 As ToolStrip
    Public WithEvents _fraInactive_1 As GroupBox
    Public WithEvents _cmdAdd_1 As Button
    Public WithEvents _cmdRemove_1 As Button
    Public WithEvents _cmdDefault_1 As Button
    Public WithEvents _cmdClear_1 As Button
    Public WithEvents _pbTBAddRemoveControls_1 As Panel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' The flag is true only while InitializeComponent runs. Code that reads it can tell setup
        ' from later changes.
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is true only on an explicit Dispose call. On the finalizer path, the managed
        ' components are left alone.
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed in either case, after the component list.
        MyBase.Dispose(Disposing)
    End Sub
End Class
