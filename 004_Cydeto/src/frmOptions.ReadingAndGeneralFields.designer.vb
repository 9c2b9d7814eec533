Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Public WithEvents chkReadVoiceNotes As System.Windows.Forms.CheckBox
    Public WithEvents chkPauseAtEmptyNotes As System.Windows.Forms.CheckBox
    Public WithEvents chkReadNoteWhenOpened As System.Windows.Forms.CheckBox
    Public WithEvents chkPauseAtBookmarks As System.Windows.Forms.CheckBox
    Public WithEvents chkHighlightSpokenWord As System.Windows.Forms.CheckBox
    Public WithEvents comboScrollBy As System.Windows.Forms.ComboBox
    Public WithEvents chkImageScrolling As System.Windows.Forms.CheckBox
    Public WithEvents chkSilentWhenMinimized As System.Windows.Forms.CheckBox
    Public WithEvents txtWPM As System.Windows.Forms.TextBox
    Public WithEvents cmdDefaultSpeakerSpeed As System.Windows.Forms.Button
    Public WithEvents ComboReadingLanguage As System.Windows.Forms.ComboBox
    Public WithEvents comboSpeaker As System.Windows.Forms.ComboBox
    Public WithEvents txtTestSpeech As System.Windows.Forms.TextBox
    Public WithEvents cmdTestSpeech As System.Windows.Forms.Button
    Public WithEvents Line34 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents _chromeRtwInstallLinkLabel As System.Windows.Forms.LinkLabel
    Public WithEvents _firefoxRtwInstallLinkLabel As System.Windows.Forms.LinkLabel
    Public WithEvents lblAutoScrollBy As System.Windows.Forms.Label
    Public WithEvents Line14 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Line13 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Line12 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Line11 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lblSpeaker As System.Windows.Forms.Label
    Public WithEvents lblLanguage As System.Windows.Forms.Label
    Public WithEvents fraReading As System.Windows.Forms.Panel
    Public WithEvents chkSpeakWholeSentences As System.Windows.Forms.CheckBox
    Public WithEvents chkSpeakWholeWords As System.Windows.Forms.CheckBox
    Public WithEvents chkSpeakAllCharacters As System.Windows.Forms.CheckBox
    Public WithEvents chkDragDrop As System.Windows.Forms.CheckBox
    Public WithEvents chkMSWord As System.Windows.Forms.CheckBox
    Public WithEvents chkTipOfTheDay As System.Windows.Forms.CheckBox
    Public WithEvents chkAskForUser As System.Windows.Forms.CheckBox
    Public WithEvents txtMyZoom As System.Windows.Forms.TextBox
    Public WithEvents chkLargeMessageBoxes As System.Windows.Forms.CheckBox
    Public WithEvents chkSpeakButtons As System.Windows.Forms.CheckBox
    Public WithEvents chkSpeakMessages As System.Windows.Forms.CheckBox
    Public WithEvents txtNumQuickPicks As System.Windows.Forms.TextBox
    Public WithEvents chkStatusBar As System.Windows.Forms.CheckBox
End Class
