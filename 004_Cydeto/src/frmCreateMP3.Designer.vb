<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCreateMP3
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdFilePaths As System.Windows.Forms.Button
    Public WithEvents txtMediaPlayer As System.Windows.Forms.TextBox
    Public WithEvents chkMediaPlayer As System.Windows.Forms.CheckBox
    Public WithEvents txtiTunes As System.Windows.Forms.TextBox
    Public WithEvents chkiTunes As System.Windows.Forms.CheckBox
    Public WithEvents comboQuality As System.Windows.Forms.ComboBox
    Public WithEvents txtOutFileName As System.Windows.Forms.TextBox
    Public WithEvents lblMediaPlayer As System.Windows.Forms.Label
    Public WithEvents lbliTunes As System.Windows.Forms.Label
    Public WithEvents lblQuality As System.Windows.Forms.Label
    Public WithEvents lblOutFileName As System.Windows.Forms.Label
    Public WithEvents fraOutput As System.Windows.Forms.GroupBox
    Public WithEvents txtSpeed As System.Windows.Forms.TextBox
    Public WithEvents comboVoice As System.Windows.Forms.ComboBox
    Public WithEvents lblSpeaker As System.Windows.Forms.Label
    Public WithEvents lblSpeed As System.Windows.Forms.Label
    Public WithEvents fraVoice As System.Windows.Forms.GroupBox
    Public WithEvents chkIncludeSecondary As System.Windows.Forms.CheckBox
    Public WithEvents txtEndPage As System.Windows.Forms.TextBox
    Public WithEvents txtStartPage As System.Windows.Forms.TextBox
    Public WithEvents _optRange_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optRange_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optRange_0 As System.Windows.Forms.RadioButton
    Public WithEvents lblEndPage As System.Windows.Forms.Label
    Public WithEvents lblStartPage As System.Windows.Forms.Label
    Public WithEvents fraRange As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdMP3Encoder As System.Windows.Forms.Button
    Friend WithEvents gbxFormat As GroupBox
    Friend WithEvents radFmtMP3 As RadioButton
    Friend WithEvents radFmtDAISY As RadioButton
    Friend WithEvents radFmtWAV As RadioButton
    Public WithEvents _epubRangeGroupBox As GroupBox
    Public WithEvents Label2 As Label
    Friend WithEvents _epubEntireDocumentCheckBox As CheckBox
    Friend WithEvents _epubSectionComboBox As ComboBox

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateMP3))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me._epubEntireDocumentCheckBox = New System.Windows.Forms.CheckBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.fraOutput = New System.Windows.Forms.GroupBox()
        Me.gbxFormat = New System.Windows.Forms.GroupBox()
        Me.radFmtDAISY = New System.Windows.Forms.RadioButton()
        Me.radFmtWAV = New System.Windows.Forms.RadioButton()
        Me.radFmtMP3 = New System.Windows.Forms.RadioButton()
        Me.cmdFilePaths = New System.Windows.Forms.Button()
        Me.txtMediaPlayer = New System.Windows.Forms.TextBox()
        Me.chkMediaPlayer = New System.Windows.Forms.CheckBox()
        Me.txtiTunes = New System.Windows.Forms.TextBox()
        Me.chkiTunes = New System.Windows.Forms.CheckBox()
        Me.comboQuality = New System.Windows.Forms.ComboBox()
        Me.txtOutFileName = New System.Windows.Forms.TextBox()
        Me.lblMediaPlayer = New System.Windows.Forms.Label()
        Me.lbliTunes = New System.Windows.Forms.Label()
        Me.lblQuality = New System.Windows.Forms.Label()
        Me.lblOutFileName = New System.Windows.Forms.Label()
        Me.fraVoice = New System.Windows.Forms.GroupBox()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.comboVoice = New System.Windows.Forms.ComboBox()
        Me.lblSpeaker = New System.Windows.Forms.Label()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.fraRange = New System.Windows.Forms.GroupBox()
        Me.chkIncludeSecondary = New System.Windows.Forms.CheckBox()
        Me.txtEndPage = New System.Windows.Forms.TextBox()
        Me.txtStartPage = New System.Windows.Forms.TextBox()
        Me._optRange_2 = New System.Windows.Forms.RadioButton()
        Me._optRange_1 = New System.Windows.Forms.RadioButton()
        Me._optRange_0 = New System.Windows.Forms.RadioButton()
        Me.lblEndPage = New System.Windows.Forms.Label()
        Me.lblStartPage = New System.Windows.Forms.Label()
        Me._epubRangeGroupBox = New System.Windows.Forms.GroupBox()
        Me._epubSectionComboBox = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdMP3Encoder = New System.Windows.Forms.Button()
        Me.fraOutput.SuspendLayout()
        Me.gbxFormat.SuspendLayout()
        Me.fraVoice.SuspendLayout()
        Me.fraRange.SuspendLayout()
        Me._epubRangeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(217, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Section"
        Me.ToolTip1.SetToolTip(Me.Label2, "S")
        '
        '_epubEntireDocumentCheckBox
        '
        Me._epubEntireDocumentCheckBox.AutoSize = True
        Me._epubEntireDocumentCheckBox.Location = New System.Drawing.Point(15, 80)
        Me._epubEntireDocumentCheckBox.Name = "_epubEntireDocumentCheckBox"
        Me._epubEntireDocumentCheckBox.Size = New System.Drawing.Size(137, 18)
        Me._epubEntireDocumentCheckBox.TabIndex = 5
        Me._epubEntireDocumentCheckBox.Text = "Export entire document"
        Me.ToolTip1.SetToolTip(Me._epubEntireDocumentCheckBox, "Caution: Large documents may require long export times and generate large MP3 files." & vbCrLf)
        Me._epubEntireDocumentCheckBox.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(640, 297)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'fraOutput
        '
        Me.fraOutput.BackColor = System.Drawing.SystemColors.Control
        Me.fraOutput.Controls.Add(Me.gbxFormat)
        Me.fraOutput.Controls.Add(Me.cmdFilePaths)
        Me.fraOutput.Controls.Add(Me.txtMediaPlayer)
        Me.fraOutput.Controls.Add(Me.chkMediaPlayer)
        Me.fraOutput.Controls.Add(Me.txtiTunes)
        Me.fraOutput.Controls.Add(Me.chkiTunes)
        Me.fraOutput.Controls.Add(Me.comboQuality)
        Me.fraOutput.Controls.Add(Me.txtOutFileName)
        Me.fraOutput.Controls.Add(Me.lblMediaPlayer)
        Me.fraOutput.Controls.Add(Me.lbliTunes)
        Me.fraOutput.Controls.Add(Me.lblQuality)
        Me.fraOutput.Controls.Add(Me.lblOutFileName)
        Me.fraOutput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOutput.Location = New System.Drawing.Point(376, 8)
        Me.fraOutput.Name = "fraOutput"
        Me.fraOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOutput.Size = New System.Drawing.Size(353, 275)
        Me.fraOutput.TabIndex = 2
        Me.fraOutput.TabStop = False
        Me.fraOutput.Text = "Output File"
        '
        'gbxFormat
        '
        Me.gbxFormat.Controls.Add(Me.radFmtDAISY)
        Me.gbxFormat.Controls.Add(Me.radFmtWAV)
        Me.gbxFormat.Controls.Add(Me.radFmtMP3)
        Me.gbxFormat.Location = New System.Drawing.Point(6, 19)
        Me.gbxFormat.Name = "gbxFormat"
        Me.gbxFormat.Size = New System.Drawing.Size(322, 42)
        Me.gbxFormat.TabIndex = 0
        Me.gbxFormat.TabStop = False
        Me.gbxFormat.Text = "&Format"
        '
        'radFmtDAISY
        '
        Me.radFmtDAISY.AutoSize = True
        Me.radFmtDAISY.Location = New System.Drawing.Point(154, 19)
        Me.radFmtDAISY.Name = "radFmtDAISY"
        Me.radFmtDAISY.Size = New System.Drawing.Size(66, 18)
        Me.radFmtDAISY.TabIndex = 2
        Me.radFmtDAISY.TabStop = True
        Me.radFmtDAISY.Text = "DAISY 2"
        Me.radFmtDAISY.UseVisualStyleBackColor = True
        '
        'radFmtWAV
        '
        Me.radFmtWAV.AutoSize = True
        Me.radFmtWAV.Location = New System.Drawing.Point(79, 19)
        Me.radFmtWAV.Name = "radFmtWAV"
        Me.radFmtWAV.Size = New System.Drawing.Size(50, 18)
        Me.radFmtWAV.TabIndex = 1
        Me.radFmtWAV.TabStop = True
        Me.radFmtWAV.Text = "WAV"
        Me.radFmtWAV.UseVisualStyleBackColor = True
        '
        'radFmtMP3
        '
        Me.radFmtMP3.AutoSize = True
        Me.radFmtMP3.Location = New System.Drawing.Point(10, 19)
        Me.radFmtMP3.Name = "radFmtMP3"
        Me.radFmtMP3.Size = New System.Drawing.Size(45, 18)
        Me.radFmtMP3.TabIndex = 0
        Me.radFmtMP3.TabStop = True
        Me.radFmtMP3.Text = "MP3"
        Me.radFmtMP3.UseVisualStyleBackColor = True
        '
        'cmdFilePaths
        '
        Me.cmdFilePaths.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFilePaths.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFilePaths.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFilePaths.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFilePaths.Location = New System.Drawing.Point(223, 73)
        Me.cmdFilePaths.Name = "cmdFilePaths"
        Me.cmdFilePaths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFilePaths.Size = New System.Drawing.Size(106, 24)
        Me.cmdFilePaths.TabIndex = 3
        Me.cmdFilePaths.Text = "File &Paths..."
        Me.cmdFilePaths.UseVisualStyleBackColor = True
        '
        'txtMediaPlayer
        '
        Me.txtMediaPlayer.AcceptsReturn = True
        Me.txtMediaPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.txtMediaPlayer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMediaPlayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMediaPlayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMediaPlayer.Location = New System.Drawing.Point(96, 237)
        Me.txtMediaPlayer.MaxLength = 0
        Me.txtMediaPlayer.Name = "txtMediaPlayer"
        Me.txtMediaPlayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMediaPlayer.Size = New System.Drawing.Size(233, 20)
        Me.txtMediaPlayer.TabIndex = 11
        '
        'chkMediaPlayer
        '
        Me.chkMediaPlayer.BackColor = System.Drawing.SystemColors.Control
        Me.chkMediaPlayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMediaPlayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMediaPlayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMediaPlayer.Location = New System.Drawing.Point(16, 213)
        Me.chkMediaPlayer.Name = "chkMediaPlayer"
        Me.chkMediaPlayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMediaPlayer.Size = New System.Drawing.Size(225, 17)
        Me.chkMediaPlayer.TabIndex = 9
        Me.chkMediaPlayer.Text = "Add to Windows Media Player"
        Me.chkMediaPlayer.UseVisualStyleBackColor = True
        '
        'txtiTunes
        '
        Me.txtiTunes.AcceptsReturn = True
        Me.txtiTunes.BackColor = System.Drawing.SystemColors.Window
        Me.txtiTunes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtiTunes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtiTunes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtiTunes.Location = New System.Drawing.Point(96, 173)
        Me.txtiTunes.MaxLength = 0
        Me.txtiTunes.Name = "txtiTunes"
        Me.txtiTunes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtiTunes.Size = New System.Drawing.Size(233, 20)
        Me.txtiTunes.TabIndex = 8
        '
        'chkiTunes
        '
        Me.chkiTunes.BackColor = System.Drawing.SystemColors.Control
        Me.chkiTunes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkiTunes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkiTunes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkiTunes.Location = New System.Drawing.Point(16, 149)
        Me.chkiTunes.Name = "chkiTunes"
        Me.chkiTunes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkiTunes.Size = New System.Drawing.Size(177, 17)
        Me.chkiTunes.TabIndex = 6
        Me.chkiTunes.Text = "Add to iTunes"
        Me.chkiTunes.UseVisualStyleBackColor = True
        '
        'comboQuality
        '
        Me.comboQuality.BackColor = System.Drawing.SystemColors.Window
        Me.comboQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboQuality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboQuality.Location = New System.Drawing.Point(96, 73)
        Me.comboQuality.Name = "comboQuality"
        Me.comboQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboQuality.Size = New System.Drawing.Size(121, 22)
        Me.comboQuality.TabIndex = 2
        '
        'txtOutFileName
        '
        Me.txtOutFileName.AcceptsReturn = True
        Me.txtOutFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutFileName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutFileName.Location = New System.Drawing.Point(96, 109)
        Me.txtOutFileName.MaxLength = 0
        Me.txtOutFileName.Name = "txtOutFileName"
        Me.txtOutFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutFileName.Size = New System.Drawing.Size(233, 20)
        Me.txtOutFileName.TabIndex = 5
        '
        'lblMediaPlayer
        '
        Me.lblMediaPlayer.BackColor = System.Drawing.SystemColors.Control
        Me.lblMediaPlayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMediaPlayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaPlayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaPlayer.Location = New System.Drawing.Point(32, 241)
        Me.lblMediaPlayer.Name = "lblMediaPlayer"
        Me.lblMediaPlayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMediaPlayer.Size = New System.Drawing.Size(57, 25)
        Me.lblMediaPlayer.TabIndex = 10
        Me.lblMediaPlayer.Text = "Playlist:"
        '
        'lbliTunes
        '
        Me.lbliTunes.BackColor = System.Drawing.SystemColors.Control
        Me.lbliTunes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbliTunes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliTunes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbliTunes.Location = New System.Drawing.Point(32, 177)
        Me.lbliTunes.Name = "lbliTunes"
        Me.lbliTunes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbliTunes.Size = New System.Drawing.Size(57, 25)
        Me.lbliTunes.TabIndex = 7
        Me.lbliTunes.Text = "Playlist:"
        '
        'lblQuality
        '
        Me.lblQuality.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuality.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuality.Location = New System.Drawing.Point(16, 77)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuality.Size = New System.Drawing.Size(73, 25)
        Me.lblQuality.TabIndex = 1
        Me.lblQuality.Text = "Quality:"
        '
        'lblOutFileName
        '
        Me.lblOutFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOutFileName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutFileName.Location = New System.Drawing.Point(16, 113)
        Me.lblOutFileName.Name = "lblOutFileName"
        Me.lblOutFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOutFileName.Size = New System.Drawing.Size(73, 25)
        Me.lblOutFileName.TabIndex = 4
        Me.lblOutFileName.Text = "File Name:"
        '
        'fraVoice
        '
        Me.fraVoice.BackColor = System.Drawing.SystemColors.Control
        Me.fraVoice.Controls.Add(Me.txtSpeed)
        Me.fraVoice.Controls.Add(Me.comboVoice)
        Me.fraVoice.Controls.Add(Me.lblSpeaker)
        Me.fraVoice.Controls.Add(Me.lblSpeed)
        Me.fraVoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVoice.Location = New System.Drawing.Point(8, 168)
        Me.fraVoice.Name = "fraVoice"
        Me.fraVoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraVoice.Size = New System.Drawing.Size(353, 65)
        Me.fraVoice.TabIndex = 1
        Me.fraVoice.TabStop = False
        Me.fraVoice.Text = "Reading Voice"
        '
        'txtSpeed
        '
        Me.txtSpeed.AcceptsReturn = True
        Me.txtSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSpeed.Location = New System.Drawing.Point(280, 24)
        Me.txtSpeed.MaxLength = 0
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeed.Size = New System.Drawing.Size(49, 20)
        Me.txtSpeed.TabIndex = 3
        '
        'comboVoice
        '
        Me.comboVoice.BackColor = System.Drawing.SystemColors.Window
        Me.comboVoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboVoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboVoice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboVoice.Location = New System.Drawing.Point(80, 24)
        Me.comboVoice.Name = "comboVoice"
        Me.comboVoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboVoice.Size = New System.Drawing.Size(137, 22)
        Me.comboVoice.TabIndex = 1
        '
        'lblSpeaker
        '
        Me.lblSpeaker.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeaker.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeaker.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeaker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeaker.Location = New System.Drawing.Point(16, 28)
        Me.lblSpeaker.Name = "lblSpeaker"
        Me.lblSpeaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeaker.Size = New System.Drawing.Size(57, 17)
        Me.lblSpeaker.TabIndex = 0
        Me.lblSpeaker.Text = "Speaker:"
        '
        'lblSpeed
        '
        Me.lblSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeed.Location = New System.Drawing.Point(220, 28)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeed.Size = New System.Drawing.Size(57, 17)
        Me.lblSpeed.TabIndex = 2
        Me.lblSpeed.Text = "Speed:"
        Me.lblSpeed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraRange
        '
        Me.fraRange.BackColor = System.Drawing.SystemColors.Control
        Me.fraRange.Controls.Add(Me.chkIncludeSecondary)
        Me.fraRange.Controls.Add(Me.txtEndPage)
        Me.fraRange.Controls.Add(Me.txtStartPage)
        Me.fraRange.Controls.Add(Me._optRange_2)
        Me.fraRange.Controls.Add(Me._optRange_1)
        Me.fraRange.Controls.Add(Me._optRange_0)
        Me.fraRange.Controls.Add(Me.lblEndPage)
        Me.fraRange.Controls.Add(Me.lblStartPage)
        Me.fraRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRange.Location = New System.Drawing.Point(8, 8)
        Me.fraRange.Name = "fraRange"
        Me.fraRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRange.Size = New System.Drawing.Size(353, 153)
        Me.fraRange.TabIndex = 0
        Me.fraRange.TabStop = False
        Me.fraRange.Text = "Create Audio File From:"
        '
        'chkIncludeSecondary
        '
        Me.chkIncludeSecondary.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeSecondary.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeSecondary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSecondary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeSecondary.Location = New System.Drawing.Point(32, 120)
        Me.chkIncludeSecondary.Name = "chkIncludeSecondary"
        Me.chkIncludeSecondary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeSecondary.Size = New System.Drawing.Size(177, 17)
        Me.chkIncludeSecondary.TabIndex = 7
        Me.chkIncludeSecondary.Text = "Include Secondary Text"
        Me.chkIncludeSecondary.UseVisualStyleBackColor = True
        '
        'txtEndPage
        '
        Me.txtEndPage.AcceptsReturn = True
        Me.txtEndPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtEndPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEndPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEndPage.Location = New System.Drawing.Point(280, 72)
        Me.txtEndPage.MaxLength = 0
        Me.txtEndPage.Name = "txtEndPage"
        Me.txtEndPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEndPage.Size = New System.Drawing.Size(49, 20)
        Me.txtEndPage.TabIndex = 6
        '
        'txtStartPage
        '
        Me.txtStartPage.AcceptsReturn = True
        Me.txtStartPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartPage.Location = New System.Drawing.Point(280, 40)
        Me.txtStartPage.MaxLength = 0
        Me.txtStartPage.Name = "txtStartPage"
        Me.txtStartPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartPage.Size = New System.Drawing.Size(49, 20)
        Me.txtStartPage.TabIndex = 4
        '
        '_optRange_2
        '
        Me._optRange_2.BackColor = System.Drawing.SystemColors.Control
        Me._optRange_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optRange_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optRange_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optRange_2.Location = New System.Drawing.Point(16, 88)
        Me._optRange_2.Name = "_optRange_2"
        Me._optRange_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optRange_2.Size = New System.Drawing.Size(145, 25)
        Me._optRange_2.TabIndex = 2
        Me._optRange_2.TabStop = True
        Me._optRange_2.Text = "Selected Text"
        Me._optRange_2.UseVisualStyleBackColor = True
        '
        '_optRange_1
        '
        Me._optRange_1.BackColor = System.Drawing.SystemColors.Control
        Me._optRange_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optRange_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optRange_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optRange_1.Location = New System.Drawing.Point(16, 56)
        Me._optRange_1.Name = "_optRange_1"
        Me._optRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optRange_1.Size = New System.Drawing.Size(129, 25)
        Me._optRange_1.TabIndex = 1
        Me._optRange_1.TabStop = True
        Me._optRange_1.Text = "Page Range"
        Me._optRange_1.UseVisualStyleBackColor = True
        '
        '_optRange_0
        '
        Me._optRange_0.BackColor = System.Drawing.SystemColors.Control
        Me._optRange_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optRange_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optRange_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optRange_0.Location = New System.Drawing.Point(16, 24)
        Me._optRange_0.Name = "_optRange_0"
        Me._optRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optRange_0.Size = New System.Drawing.Size(145, 25)
        Me._optRange_0.TabIndex = 0
        Me._optRange_0.TabStop = True
        Me._optRange_0.Text = "Entire Document"
        Me._optRange_0.UseVisualStyleBackColor = True
        '
        'lblEndPage
        '
        Me.lblEndPage.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndPage.Location = New System.Drawing.Point(184, 77)
        Me.lblEndPage.Name = "lblEndPage"
        Me.lblEndPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndPage.Size = New System.Drawing.Size(89, 17)
        Me.lblEndPage.TabIndex = 5
        Me.lblEndPage.Text = "Ending Page:"
        '
        'lblStartPage
        '
        Me.lblStartPage.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartPage.Location = New System.Drawing.Point(184, 44)
        Me.lblStartPage.Name = "lblStartPage"
        Me.lblStartPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartPage.Size = New System.Drawing.Size(89, 17)
        Me.lblStartPage.TabIndex = 3
        Me.lblStartPage.Text = "Starting Page:"
        '
        '_epubRangeGroupBox
        '
        Me._epubRangeGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me._epubRangeGroupBox.Controls.Add(Me._epubEntireDocumentCheckBox)
        Me._epubRangeGroupBox.Controls.Add(Me._epubSectionComboBox)
        Me._epubRangeGroupBox.Controls.Add(Me.Label2)
        Me._epubRangeGroupBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._epubRangeGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me._epubRangeGroupBox.Location = New System.Drawing.Point(8, 8)
        Me._epubRangeGroupBox.Name = "_epubRangeGroupBox"
        Me._epubRangeGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._epubRangeGroupBox.Size = New System.Drawing.Size(353, 153)
        Me._epubRangeGroupBox.TabIndex = 8
        Me._epubRangeGroupBox.TabStop = False
        Me._epubRangeGroupBox.Text = "Create Audio File From:"
        '
        '_epubSectionComboBox
        '
        Me._epubSectionComboBox.FormattingEnabled = True
        Me._epubSectionComboBox.Location = New System.Drawing.Point(14, 40)
        Me._epubSectionComboBox.Name = "_epubSectionComboBox"
        Me._epubSectionComboBox.Size = New System.Drawing.Size(333, 22)
        Me._epubSectionComboBox.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(448, 297)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(544, 297)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdMP3Encoder
        '
        Me.cmdMP3Encoder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMP3Encoder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMP3Encoder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMP3Encoder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMP3Encoder.Location = New System.Drawing.Point(8, 297)
        Me.cmdMP3Encoder.Name = "cmdMP3Encoder"
        Me.cmdMP3Encoder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMP3Encoder.Size = New System.Drawing.Size(145, 32)
        Me.cmdMP3Encoder.TabIndex = 3
        Me.cmdMP3Encoder.Text = "Get &MP3 Encoder"
        Me.cmdMP3Encoder.UseVisualStyleBackColor = True
        '
        'frmCreateMP3
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(737, 342)
        Me.Controls.Add(Me._epubRangeGroupBox)
        Me.Controls.Add(Me.cmdMP3Encoder)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.fraOutput)
        Me.Controls.Add(Me.fraVoice)
        Me.Controls.Add(Me.fraRange)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateMP3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Audio File"
        Me.fraOutput.ResumeLayout(False)
        Me.fraOutput.PerformLayout()
        Me.gbxFormat.ResumeLayout(False)
        Me.gbxFormat.PerformLayout()
        Me.fraVoice.ResumeLayout(False)
        Me.fraVoice.PerformLayout()
        Me.fraRange.ResumeLayout(False)
        Me.fraRange.PerformLayout()
        Me._epubRangeGroupBox.ResumeLayout(False)
        Me._epubRangeGroupBox.PerformLayout()
        Me.ResumeLayout(False)
    End Sub
End Class
