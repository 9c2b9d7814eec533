<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents icBackColor As Controls.ImageCombo.ImageCombo
    Friend WithEvents icSectHighlight As Controls.ImageCombo.ImageCombo
    Friend WithEvents icWordHighlight As Controls.ImageCombo.ImageCombo
    Friend WithEvents icTextColor As Controls.ImageCombo.ImageCombo
    Friend WithEvents icImageColors As Controls.ImageCombo.ImageCombo
    Friend WithEvents icCaretColor As Controls.ImageCombo.ImageCombo
    Friend WithEvents icBackground As Controls.ImageCombo.ImageCombo
    Friend WithEvents icSelection As Controls.ImageCombo.ImageCombo
    Friend WithEvents icMagBackColor As Controls.ImageCombo.ImageCombo
    Friend WithEvents icMagTextColor As Controls.ImageCombo.ImageCombo
    Friend WithEvents icPageOrientation As Controls.ImageCombo.ImageCombo
    Friend WithEvents cmdAddChkbox As System.Windows.Forms.Button
    Friend WithEvents cmdDefaultChkbox As System.Windows.Forms.Button
    Friend WithEvents cmdRenameChkbox As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteChkbox As System.Windows.Forms.Button
    Friend WithEvents listChkbox As System.Windows.Forms.ListBox
    Friend WithEvents chkColNoteOpen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDownChkbtn As System.Windows.Forms.Button
    Friend WithEvents cmdUpChkbtn As System.Windows.Forms.Button
    Friend WithEvents discriptionTextbox As System.Windows.Forms.TextBox
    Friend WithEvents clbScanlanguages As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents _selectFunctionLabel As System.Windows.Forms.Label
    Friend WithEvents _updateKeyMappingButton As System.Windows.Forms.Button
    Friend WithEvents _clearKeyMappingButton As System.Windows.Forms.Button
    Friend WithEvents _keyMappingFunctionSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _mappedKeyDataPanel As System.Windows.Forms.Panel
    Friend WithEvents _useShiftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _useAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyMappingMappedKeySelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _useCtrlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyMappingMappedKeyLabel As System.Windows.Forms.Label
    Friend WithEvents _useDefaultKeyMappingButton As System.Windows.Forms.Button
    Friend WithEvents _resetAllKeyMappingButton As System.Windows.Forms.Button
    Friend WithEvents _keyMappingFunctionNameHelpTextLabel As System.Windows.Forms.Label
    Friend WithEvents Separator2 As ModernControls.Separator
    Friend WithEvents Separator1 As ModernControls.Separator
    Friend WithEvents _keyMappingFunctionsMappedToSelectedKeyListBox As System.Windows.Forms.ListBox
    Friend WithEvents _keyMappingSelectKeyLabel As System.Windows.Forms.Label
    Friend WithEvents Separator3 As ModernControls.Separator
    Friend WithEvents _keyMappingSelectKeyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _keyMappingFunctionNameNonConfigurableHelpLabel As System.Windows.Forms.Label
    Friend WithEvents _speakerSpeedKSliderControl As WelnemexCustomControls.KSliderControl
    Friend WithEvents _caretWidthKSliderControl As WelnemexCustomControls.KSliderControl
    Friend WithEvents _batchIntervalKSliderControl As WelnemexCustomControls.KSliderControl
    Friend WithEvents _brightnessKSliderControl As WelnemexCustomControls.KSliderControl
End Class
