Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExtract
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public WithEvents CheckAnnoText As System.Windows.Forms.CheckBox
	Public WithEvents CheckAnnoSticky As System.Windows.Forms.CheckBox
	Public WithEvents CheckAnnoFoot As System.Windows.Forms.CheckBox
	Public WithEvents CheckAnnoBubble As System.Windows.Forms.CheckBox
	Public WithEvents fraExtract As System.Windows.Forms.GroupBox
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents HelpButton_Renamed As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraExtract = New System.Windows.Forms.GroupBox()
        Me.checkDoHighlights = New System.Windows.Forms.CheckBox()
        Me.checkDoBookmarks = New System.Windows.Forms.CheckBox()
        Me.checkDoAnnotations = New System.Windows.Forms.CheckBox()
        Me.CheckAnnoText = New System.Windows.Forms.CheckBox()
        Me.CheckAnnoSticky = New System.Windows.Forms.CheckBox()
        Me.CheckAnnoFoot = New System.Windows.Forms.CheckBox()
        Me.CheckAnnoBubble = New System.Windows.Forms.CheckBox()
        Me.FrameHighlightOptions = New System.Windows.Forms.Panel()
        Me.dudOutlineStyles = New System.Windows.Forms.DomainUpDown()
        Me.CheckBlanks = New System.Windows.Forms.CheckBox()
        Me.lblOutlineStyles = New System.Windows.Forms.Label()
        Me.TextBlueInsert = New System.Windows.Forms.TextBox()
        Me.TextRedInsert = New System.Windows.Forms.TextBox()
        Me.TextGrayInsert = New System.Windows.Forms.TextBox()
        Me.TextPeachInsert = New System.Windows.Forms.TextBox()
        Me.TextBlueIndent = New System.Windows.Forms.TextBox()
        Me.TextRedIndent = New System.Windows.Forms.TextBox()
        Me.TextGrayIndent = New System.Windows.Forms.TextBox()
        Me.TextPeachIndent = New System.Windows.Forms.TextBox()
        Me.CheckBlueCircle = New System.Windows.Forms.CheckBox()
        Me.CheckRedCircle = New System.Windows.Forms.CheckBox()
        Me.CheckGray = New System.Windows.Forms.CheckBox()
        Me.CheckPeach = New System.Windows.Forms.CheckBox()
        Me.CheckYellow = New System.Windows.Forms.CheckBox()
        Me.CheckGreen = New System.Windows.Forms.CheckBox()
        Me.CheckCyan = New System.Windows.Forms.CheckBox()
        Me.CheckMagenta = New System.Windows.Forms.CheckBox()
        Me.TextYellowIndent = New System.Windows.Forms.TextBox()
        Me.TextGreenIndent = New System.Windows.Forms.TextBox()
        Me.TextCyanIndent = New System.Windows.Forms.TextBox()
        Me.TextMagentaIndent = New System.Windows.Forms.TextBox()
        Me.TextYellowInsert = New System.Windows.Forms.TextBox()
        Me.TextGreenInsert = New System.Windows.Forms.TextBox()
        Me.TextCyanInsert = New System.Windows.Forms.TextBox()
        Me.TextMagentaInsert = New System.Windows.Forms.TextBox()
        Me.LabelBindent = New System.Windows.Forms.Label()
        Me.LabelRindent = New System.Windows.Forms.Label()
        Me.LabelGrayindent = New System.Windows.Forms.Label()
        Me.LabelPindent = New System.Windows.Forms.Label()
        Me.LabelYindent = New System.Windows.Forms.Label()
        Me.LabelGindent = New System.Windows.Forms.Label()
        Me.LabelCindent = New System.Windows.Forms.Label()
        Me.LabelMindent = New System.Windows.Forms.Label()
        Me.LabelIndent = New System.Windows.Forms.Label()
        Me.LabelInsert = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.HelpButton_Renamed = New System.Windows.Forms.Button()
        Me.arrangeByPageCheckBox = New System.Windows.Forms.CheckBox()
        Me.fraExtract.SuspendLayout()
        Me.FrameHighlightOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraExtract
        '
        Me.fraExtract.BackColor = System.Drawing.SystemColors.Control
        Me.fraExtract.Controls.Add(Me.checkDoHighlights)
        Me.fraExtract.Controls.Add(Me.checkDoBookmarks)
        Me.fraExtract.Controls.Add(Me.checkDoAnnotations)
        Me.fraExtract.Controls.Add(Me.CheckAnnoText)
        Me.fraExtract.Controls.Add(Me.CheckAnnoSticky)
        Me.fraExtract.Controls.Add(Me.CheckAnnoFoot)
        Me.fraExtract.Controls.Add(Me.CheckAnnoBubble)
        Me.fraExtract.Controls.Add(Me.FrameHighlightOptions)
        Me.fraExtract.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExtract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExtract.Location = New System.Drawing.Point(8, 37)
        Me.fraExtract.Name = "fraExtract"
        Me.fraExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraExtract.Size = New System.Drawing.Size(433, 513)
        Me.fraExtract.TabIndex = 1
        Me.fraExtract.TabStop = False
        Me.fraExtract.Text = "Extract the Following Items"
        '
        'checkDoHighlights
        '
        Me.checkDoHighlights.AutoSize = True
        Me.checkDoHighlights.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkDoHighlights.Location = New System.Drawing.Point(16, 168)
        Me.checkDoHighlights.Name = "checkDoHighlights"
        Me.checkDoHighlights.Size = New System.Drawing.Size(90, 20)
        Me.checkDoHighlights.TabIndex = 6
        Me.checkDoHighlights.Text = "High&lights"
        Me.checkDoHighlights.UseVisualStyleBackColor = True
        '
        'checkDoBookmarks
        '
        Me.checkDoBookmarks.AutoSize = True
        Me.checkDoBookmarks.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkDoBookmarks.Location = New System.Drawing.Point(16, 144)
        Me.checkDoBookmarks.Name = "checkDoBookmarks"
        Me.checkDoBookmarks.Size = New System.Drawing.Size(97, 20)
        Me.checkDoBookmarks.TabIndex = 5
        Me.checkDoBookmarks.Text = "&Bookmarks"
        Me.checkDoBookmarks.UseVisualStyleBackColor = True
        '
        'checkDoAnnotations
        '
        Me.checkDoAnnotations.AutoSize = True
        Me.checkDoAnnotations.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkDoAnnotations.Location = New System.Drawing.Point(16, 24)
        Me.checkDoAnnotations.Name = "checkDoAnnotations"
        Me.checkDoAnnotations.Size = New System.Drawing.Size(62, 20)
        Me.checkDoAnnotations.TabIndex = 0
        Me.checkDoAnnotations.Text = "&Notes"
        Me.checkDoAnnotations.UseVisualStyleBackColor = True
        '
        'CheckAnnoText
        '
        Me.CheckAnnoText.BackColor = System.Drawing.SystemColors.Control
        Me.CheckAnnoText.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAnnoText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAnnoText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckAnnoText.Location = New System.Drawing.Point(40, 120)
        Me.CheckAnnoText.Name = "CheckAnnoText"
        Me.CheckAnnoText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAnnoText.Size = New System.Drawing.Size(185, 17)
        Me.CheckAnnoText.TabIndex = 4
        Me.CheckAnnoText.Text = "Te&xt notes"
        Me.CheckAnnoText.UseVisualStyleBackColor = True
        '
        'CheckAnnoSticky
        '
        Me.CheckAnnoSticky.BackColor = System.Drawing.SystemColors.Control
        Me.CheckAnnoSticky.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAnnoSticky.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAnnoSticky.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckAnnoSticky.Location = New System.Drawing.Point(40, 96)
        Me.CheckAnnoSticky.Name = "CheckAnnoSticky"
        Me.CheckAnnoSticky.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAnnoSticky.Size = New System.Drawing.Size(185, 17)
        Me.CheckAnnoSticky.TabIndex = 3
        Me.CheckAnnoSticky.Text = "St&icky notes"
        Me.CheckAnnoSticky.UseVisualStyleBackColor = True
        '
        'CheckAnnoFoot
        '
        Me.CheckAnnoFoot.BackColor = System.Drawing.SystemColors.Control
        Me.CheckAnnoFoot.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAnnoFoot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAnnoFoot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckAnnoFoot.Location = New System.Drawing.Point(40, 72)
        Me.CheckAnnoFoot.Name = "CheckAnnoFoot"
        Me.CheckAnnoFoot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAnnoFoot.Size = New System.Drawing.Size(185, 17)
        Me.CheckAnnoFoot.TabIndex = 2
        Me.CheckAnnoFoot.Text = "&Footnotes"
        Me.CheckAnnoFoot.UseVisualStyleBackColor = True
        '
        'CheckAnnoBubble
        '
        Me.CheckAnnoBubble.BackColor = System.Drawing.SystemColors.Control
        Me.CheckAnnoBubble.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAnnoBubble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAnnoBubble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckAnnoBubble.Location = New System.Drawing.Point(40, 48)
        Me.CheckAnnoBubble.Name = "CheckAnnoBubble"
        Me.CheckAnnoBubble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAnnoBubble.Size = New System.Drawing.Size(185, 17)
        Me.CheckAnnoBubble.TabIndex = 1
        Me.CheckAnnoBubble.Text = "B&ubble notes"
        Me.CheckAnnoBubble.UseVisualStyleBackColor = True
        '
        'FrameHighlightOptions
        '
        Me.FrameHighlightOptions.BackColor = System.Drawing.SystemColors.Control
        Me.FrameHighlightOptions.Controls.Add(Me.dudOutlineStyles)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckBlanks)
        Me.FrameHighlightOptions.Controls.Add(Me.lblOutlineStyles)
        Me.FrameHighlightOptions.Controls.Add(Me.TextBlueInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextRedInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextGrayInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextPeachInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextBlueIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextRedIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextGrayIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextPeachIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckBlueCircle)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckRedCircle)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckGray)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckPeach)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckYellow)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckGreen)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckCyan)
        Me.FrameHighlightOptions.Controls.Add(Me.CheckMagenta)
        Me.FrameHighlightOptions.Controls.Add(Me.TextYellowIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextGreenIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextCyanIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextMagentaIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.TextYellowInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextGreenInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextCyanInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.TextMagentaInsert)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelBindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelRindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelGrayindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelPindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelYindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelGindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelCindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelMindent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelIndent)
        Me.FrameHighlightOptions.Controls.Add(Me.LabelInsert)
        Me.FrameHighlightOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.FrameHighlightOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameHighlightOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameHighlightOptions.Location = New System.Drawing.Point(40, 168)
        Me.FrameHighlightOptions.Name = "FrameHighlightOptions"
        Me.FrameHighlightOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameHighlightOptions.Size = New System.Drawing.Size(377, 336)
        Me.FrameHighlightOptions.TabIndex = 3
        '
        'dudOutlineStyles
        '
        Me.dudOutlineStyles.Location = New System.Drawing.Point(254, 15)
        Me.dudOutlineStyles.Name = "dudOutlineStyles"
        Me.dudOutlineStyles.ReadOnly = True
        Me.dudOutlineStyles.Size = New System.Drawing.Size(118, 20)
        Me.dudOutlineStyles.TabIndex = 1
        Me.dudOutlineStyles.Wrap = True
        '
        'CheckBlanks
        '
        Me.CheckBlanks.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBlanks.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBlanks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBlanks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBlanks.Location = New System.Drawing.Point(0, 316)
        Me.CheckBlanks.Name = "CheckBlanks"
        Me.CheckBlanks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBlanks.Size = New System.Drawing.Size(377, 17)
        Me.CheckBlanks.TabIndex = 36
        Me.CheckBlanks.Text = "Insert Blank Lines when Extracting Highlights"
        Me.CheckBlanks.UseVisualStyleBackColor = True
        '
        'lblOutlineStyles
        '
        Me.lblOutlineStyles.AutoSize = True
        Me.lblOutlineStyles.Location = New System.Drawing.Point(171, 17)
        Me.lblOutlineStyles.Name = "lblOutlineStyles"
        Me.lblOutlineStyles.Size = New System.Drawing.Size(73, 14)
        Me.lblOutlineStyles.TabIndex = 0
        Me.lblOutlineStyles.Text = "&Outline Styles"
        '
        'TextBlueInsert
        '
        Me.TextBlueInsert.AcceptsReturn = True
        Me.TextBlueInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextBlueInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBlueInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBlueInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBlueInsert.Location = New System.Drawing.Point(299, 280)
        Me.TextBlueInsert.MaxLength = 0
        Me.TextBlueInsert.Name = "TextBlueInsert"
        Me.TextBlueInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBlueInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextBlueInsert.TabIndex = 35
        '
        'TextRedInsert
        '
        Me.TextRedInsert.AcceptsReturn = True
        Me.TextRedInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextRedInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextRedInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRedInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextRedInsert.Location = New System.Drawing.Point(299, 250)
        Me.TextRedInsert.MaxLength = 0
        Me.TextRedInsert.Name = "TextRedInsert"
        Me.TextRedInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextRedInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextRedInsert.TabIndex = 31
        '
        'TextGrayInsert
        '
        Me.TextGrayInsert.AcceptsReturn = True
        Me.TextGrayInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextGrayInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextGrayInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextGrayInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextGrayInsert.Location = New System.Drawing.Point(299, 220)
        Me.TextGrayInsert.MaxLength = 0
        Me.TextGrayInsert.Name = "TextGrayInsert"
        Me.TextGrayInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextGrayInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextGrayInsert.TabIndex = 27
        Me.TextGrayInsert.Text = "(%a) "
        '
        'TextPeachInsert
        '
        Me.TextPeachInsert.AcceptsReturn = True
        Me.TextPeachInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextPeachInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPeachInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPeachInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPeachInsert.Location = New System.Drawing.Point(299, 190)
        Me.TextPeachInsert.MaxLength = 0
        Me.TextPeachInsert.Name = "TextPeachInsert"
        Me.TextPeachInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPeachInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextPeachInsert.TabIndex = 23
        Me.TextPeachInsert.Text = "(%1) "
        '
        'TextBlueIndent
        '
        Me.TextBlueIndent.AcceptsReturn = True
        Me.TextBlueIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextBlueIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBlueIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBlueIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBlueIndent.Location = New System.Drawing.Point(195, 280)
        Me.TextBlueIndent.MaxLength = 0
        Me.TextBlueIndent.Name = "TextBlueIndent"
        Me.TextBlueIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBlueIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextBlueIndent.TabIndex = 33
        Me.TextBlueIndent.Text = "0"
        '
        'TextRedIndent
        '
        Me.TextRedIndent.AcceptsReturn = True
        Me.TextRedIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextRedIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextRedIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRedIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextRedIndent.Location = New System.Drawing.Point(195, 250)
        Me.TextRedIndent.MaxLength = 0
        Me.TextRedIndent.Name = "TextRedIndent"
        Me.TextRedIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextRedIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextRedIndent.TabIndex = 29
        Me.TextRedIndent.Text = "0"
        '
        'TextGrayIndent
        '
        Me.TextGrayIndent.AcceptsReturn = True
        Me.TextGrayIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextGrayIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextGrayIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextGrayIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextGrayIndent.Location = New System.Drawing.Point(195, 220)
        Me.TextGrayIndent.MaxLength = 0
        Me.TextGrayIndent.Name = "TextGrayIndent"
        Me.TextGrayIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextGrayIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextGrayIndent.TabIndex = 25
        Me.TextGrayIndent.Text = "2.50"
        '
        'TextPeachIndent
        '
        Me.TextPeachIndent.AcceptsReturn = True
        Me.TextPeachIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextPeachIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPeachIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPeachIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPeachIndent.Location = New System.Drawing.Point(195, 190)
        Me.TextPeachIndent.MaxLength = 0
        Me.TextPeachIndent.Name = "TextPeachIndent"
        Me.TextPeachIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPeachIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextPeachIndent.TabIndex = 21
        Me.TextPeachIndent.Text = "2.00"
        '
        'CheckBlueCircle
        '
        Me.CheckBlueCircle.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBlueCircle.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBlueCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBlueCircle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBlueCircle.Location = New System.Drawing.Point(0, 284)
        Me.CheckBlueCircle.Name = "CheckBlueCircle"
        Me.CheckBlueCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBlueCircle.Size = New System.Drawing.Size(185, 17)
        Me.CheckBlueCircle.TabIndex = 32
        Me.CheckBlueCircle.Text = "Blue Circle"
        Me.CheckBlueCircle.UseVisualStyleBackColor = True
        '
        'CheckRedCircle
        '
        Me.CheckRedCircle.BackColor = System.Drawing.SystemColors.Control
        Me.CheckRedCircle.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckRedCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckRedCircle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckRedCircle.Location = New System.Drawing.Point(0, 254)
        Me.CheckRedCircle.Name = "CheckRedCircle"
        Me.CheckRedCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckRedCircle.Size = New System.Drawing.Size(185, 17)
        Me.CheckRedCircle.TabIndex = 28
        Me.CheckRedCircle.Text = "Red Circle"
        Me.CheckRedCircle.UseVisualStyleBackColor = True
        '
        'CheckGray
        '
        Me.CheckGray.BackColor = System.Drawing.SystemColors.Control
        Me.CheckGray.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckGray.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckGray.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckGray.Location = New System.Drawing.Point(0, 224)
        Me.CheckGray.Name = "CheckGray"
        Me.CheckGray.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckGray.Size = New System.Drawing.Size(185, 17)
        Me.CheckGray.TabIndex = 24
        Me.CheckGray.Text = "Gray Highlight"
        Me.CheckGray.UseVisualStyleBackColor = True
        '
        'CheckPeach
        '
        Me.CheckPeach.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPeach.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPeach.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckPeach.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPeach.Location = New System.Drawing.Point(0, 194)
        Me.CheckPeach.Name = "CheckPeach"
        Me.CheckPeach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPeach.Size = New System.Drawing.Size(185, 17)
        Me.CheckPeach.TabIndex = 20
        Me.CheckPeach.Text = "Peach Highlight"
        Me.CheckPeach.UseVisualStyleBackColor = True
        '
        'CheckYellow
        '
        Me.CheckYellow.BackColor = System.Drawing.SystemColors.Control
        Me.CheckYellow.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckYellow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckYellow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckYellow.Location = New System.Drawing.Point(0, 74)
        Me.CheckYellow.Name = "CheckYellow"
        Me.CheckYellow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckYellow.Size = New System.Drawing.Size(185, 17)
        Me.CheckYellow.TabIndex = 4
        Me.CheckYellow.Text = "Yellow Highlight"
        Me.CheckYellow.UseVisualStyleBackColor = True
        '
        'CheckGreen
        '
        Me.CheckGreen.BackColor = System.Drawing.SystemColors.Control
        Me.CheckGreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckGreen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckGreen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckGreen.Location = New System.Drawing.Point(0, 104)
        Me.CheckGreen.Name = "CheckGreen"
        Me.CheckGreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckGreen.Size = New System.Drawing.Size(185, 17)
        Me.CheckGreen.TabIndex = 8
        Me.CheckGreen.Text = "Green Highlight"
        Me.CheckGreen.UseVisualStyleBackColor = True
        '
        'CheckCyan
        '
        Me.CheckCyan.BackColor = System.Drawing.SystemColors.Control
        Me.CheckCyan.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckCyan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckCyan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckCyan.Location = New System.Drawing.Point(0, 134)
        Me.CheckCyan.Name = "CheckCyan"
        Me.CheckCyan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckCyan.Size = New System.Drawing.Size(185, 17)
        Me.CheckCyan.TabIndex = 12
        Me.CheckCyan.Text = "Blue Highlight"
        Me.CheckCyan.UseVisualStyleBackColor = True
        '
        'CheckMagenta
        '
        Me.CheckMagenta.BackColor = System.Drawing.SystemColors.Control
        Me.CheckMagenta.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckMagenta.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckMagenta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckMagenta.Location = New System.Drawing.Point(0, 164)
        Me.CheckMagenta.Name = "CheckMagenta"
        Me.CheckMagenta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckMagenta.Size = New System.Drawing.Size(185, 17)
        Me.CheckMagenta.TabIndex = 16
        Me.CheckMagenta.Text = "Pink Highlight"
        Me.CheckMagenta.UseVisualStyleBackColor = True
        '
        'TextYellowIndent
        '
        Me.TextYellowIndent.AcceptsReturn = True
        Me.TextYellowIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextYellowIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextYellowIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextYellowIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextYellowIndent.Location = New System.Drawing.Point(195, 70)
        Me.TextYellowIndent.MaxLength = 0
        Me.TextYellowIndent.Name = "TextYellowIndent"
        Me.TextYellowIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextYellowIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextYellowIndent.TabIndex = 5
        Me.TextYellowIndent.Text = "0.00"
        '
        'TextGreenIndent
        '
        Me.TextGreenIndent.AcceptsReturn = True
        Me.TextGreenIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextGreenIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextGreenIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextGreenIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextGreenIndent.Location = New System.Drawing.Point(195, 100)
        Me.TextGreenIndent.MaxLength = 0
        Me.TextGreenIndent.Name = "TextGreenIndent"
        Me.TextGreenIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextGreenIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextGreenIndent.TabIndex = 9
        Me.TextGreenIndent.Text = "0.50"
        '
        'TextCyanIndent
        '
        Me.TextCyanIndent.AcceptsReturn = True
        Me.TextCyanIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextCyanIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextCyanIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCyanIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextCyanIndent.Location = New System.Drawing.Point(195, 130)
        Me.TextCyanIndent.MaxLength = 0
        Me.TextCyanIndent.Name = "TextCyanIndent"
        Me.TextCyanIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextCyanIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextCyanIndent.TabIndex = 13
        Me.TextCyanIndent.Text = "1.00"
        '
        'TextMagentaIndent
        '
        Me.TextMagentaIndent.AcceptsReturn = True
        Me.TextMagentaIndent.BackColor = System.Drawing.SystemColors.Window
        Me.TextMagentaIndent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextMagentaIndent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMagentaIndent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextMagentaIndent.Location = New System.Drawing.Point(195, 160)
        Me.TextMagentaIndent.MaxLength = 0
        Me.TextMagentaIndent.Name = "TextMagentaIndent"
        Me.TextMagentaIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextMagentaIndent.Size = New System.Drawing.Size(49, 20)
        Me.TextMagentaIndent.TabIndex = 17
        Me.TextMagentaIndent.Text = "1.50"
        '
        'TextYellowInsert
        '
        Me.TextYellowInsert.AcceptsReturn = True
        Me.TextYellowInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextYellowInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextYellowInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextYellowInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextYellowInsert.Location = New System.Drawing.Point(299, 70)
        Me.TextYellowInsert.MaxLength = 0
        Me.TextYellowInsert.Name = "TextYellowInsert"
        Me.TextYellowInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextYellowInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextYellowInsert.TabIndex = 7
        Me.TextYellowInsert.Text = "%I. "
        '
        'TextGreenInsert
        '
        Me.TextGreenInsert.AcceptsReturn = True
        Me.TextGreenInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextGreenInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextGreenInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextGreenInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextGreenInsert.Location = New System.Drawing.Point(299, 100)
        Me.TextGreenInsert.MaxLength = 0
        Me.TextGreenInsert.Name = "TextGreenInsert"
        Me.TextGreenInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextGreenInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextGreenInsert.TabIndex = 11
        Me.TextGreenInsert.Text = "%A. "
        '
        'TextCyanInsert
        '
        Me.TextCyanInsert.AcceptsReturn = True
        Me.TextCyanInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextCyanInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextCyanInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCyanInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextCyanInsert.Location = New System.Drawing.Point(299, 130)
        Me.TextCyanInsert.MaxLength = 0
        Me.TextCyanInsert.Name = "TextCyanInsert"
        Me.TextCyanInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextCyanInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextCyanInsert.TabIndex = 15
        Me.TextCyanInsert.Text = "%1. "
        '
        'TextMagentaInsert
        '
        Me.TextMagentaInsert.AcceptsReturn = True
        Me.TextMagentaInsert.BackColor = System.Drawing.SystemColors.Window
        Me.TextMagentaInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextMagentaInsert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMagentaInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextMagentaInsert.Location = New System.Drawing.Point(299, 160)
        Me.TextMagentaInsert.MaxLength = 0
        Me.TextMagentaInsert.Name = "TextMagentaInsert"
        Me.TextMagentaInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextMagentaInsert.Size = New System.Drawing.Size(73, 20)
        Me.TextMagentaInsert.TabIndex = 19
        Me.TextMagentaInsert.Text = "%a. "
        '
        'LabelBindent
        '
        Me.LabelBindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelBindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelBindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelBindent.Location = New System.Drawing.Point(251, 284)
        Me.LabelBindent.Name = "LabelBindent"
        Me.LabelBindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelBindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelBindent.TabIndex = 34
        Me.LabelBindent.Text = "in."
        '
        'LabelRindent
        '
        Me.LabelRindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelRindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRindent.Location = New System.Drawing.Point(251, 254)
        Me.LabelRindent.Name = "LabelRindent"
        Me.LabelRindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelRindent.TabIndex = 30
        Me.LabelRindent.Text = "in."
        '
        'LabelGrayindent
        '
        Me.LabelGrayindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelGrayindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelGrayindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGrayindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelGrayindent.Location = New System.Drawing.Point(251, 224)
        Me.LabelGrayindent.Name = "LabelGrayindent"
        Me.LabelGrayindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelGrayindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelGrayindent.TabIndex = 26
        Me.LabelGrayindent.Text = "in."
        '
        'LabelPindent
        '
        Me.LabelPindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPindent.Location = New System.Drawing.Point(251, 194)
        Me.LabelPindent.Name = "LabelPindent"
        Me.LabelPindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelPindent.TabIndex = 22
        Me.LabelPindent.Text = "in."
        '
        'LabelYindent
        '
        Me.LabelYindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelYindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelYindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelYindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelYindent.Location = New System.Drawing.Point(251, 74)
        Me.LabelYindent.Name = "LabelYindent"
        Me.LabelYindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelYindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelYindent.TabIndex = 6
        Me.LabelYindent.Text = "in."
        '
        'LabelGindent
        '
        Me.LabelGindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelGindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelGindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelGindent.Location = New System.Drawing.Point(251, 104)
        Me.LabelGindent.Name = "LabelGindent"
        Me.LabelGindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelGindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelGindent.TabIndex = 10
        Me.LabelGindent.Text = "in."
        '
        'LabelCindent
        '
        Me.LabelCindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelCindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCindent.Location = New System.Drawing.Point(251, 134)
        Me.LabelCindent.Name = "LabelCindent"
        Me.LabelCindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelCindent.TabIndex = 14
        Me.LabelCindent.Text = "in."
        '
        'LabelMindent
        '
        Me.LabelMindent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMindent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMindent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMindent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMindent.Location = New System.Drawing.Point(251, 164)
        Me.LabelMindent.Name = "LabelMindent"
        Me.LabelMindent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMindent.Size = New System.Drawing.Size(33, 17)
        Me.LabelMindent.TabIndex = 18
        Me.LabelMindent.Text = "in."
        '
        'LabelIndent
        '
        Me.LabelIndent.BackColor = System.Drawing.SystemColors.Control
        Me.LabelIndent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelIndent.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelIndent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelIndent.Location = New System.Drawing.Point(192, 50)
        Me.LabelIndent.Name = "LabelIndent"
        Me.LabelIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelIndent.Size = New System.Drawing.Size(65, 17)
        Me.LabelIndent.TabIndex = 2
        Me.LabelIndent.Text = "Indent"
        '
        'LabelInsert
        '
        Me.LabelInsert.BackColor = System.Drawing.SystemColors.Control
        Me.LabelInsert.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelInsert.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelInsert.Location = New System.Drawing.Point(296, 50)
        Me.LabelInsert.Name = "LabelInsert"
        Me.LabelInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelInsert.Size = New System.Drawing.Size(87, 17)
        Me.LabelInsert.TabIndex = 3
        Me.LabelInsert.Text = "Prefix"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(168, 563)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 33)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(264, 563)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 33)
        Me.CancelButton_Renamed.TabIndex = 3
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.CancelButton_Renamed.UseVisualStyleBackColor = True
        '
        'HelpButton_Renamed
        '
        Me.HelpButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.HelpButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpButton_Renamed.Location = New System.Drawing.Point(360, 563)
        Me.HelpButton_Renamed.Name = "HelpButton_Renamed"
        Me.HelpButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton_Renamed.Size = New System.Drawing.Size(81, 33)
        Me.HelpButton_Renamed.TabIndex = 4
        Me.HelpButton_Renamed.Text = "&Help"
        Me.HelpButton_Renamed.UseVisualStyleBackColor = True
        '
        'arrangeByPageCheckBox
        '
        Me.arrangeByPageCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.arrangeByPageCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.arrangeByPageCheckBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.arrangeByPageCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.arrangeByPageCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.arrangeByPageCheckBox.Name = "arrangeByPageCheckBox"
        Me.arrangeByPageCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.arrangeByPageCheckBox.Size = New System.Drawing.Size(185, 17)
        Me.arrangeByPageCheckBox.TabIndex = 0
        Me.arrangeByPageCheckBox.Text = "Arrange Annotations by Page"
        Me.arrangeByPageCheckBox.UseVisualStyleBackColor = True
        '
        'frmExtract
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(450, 607)
        Me.Controls.Add(Me.arrangeByPageCheckBox)
        Me.Controls.Add(Me.fraExtract)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.HelpButton_Renamed)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExtract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Extract Notes and Highlights"
        Me.fraExtract.ResumeLayout(False)
        Me.fraExtract.PerformLayout()
        Me.FrameHighlightOptions.ResumeLayout(False)
        Me.FrameHighlightOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FrameHighlightOptions As System.Windows.Forms.Panel
    Public WithEvents TextBlueInsert As System.Windows.Forms.TextBox
    Public WithEvents TextRedInsert As System.Windows.Forms.TextBox
    Public WithEvents TextGrayInsert As System.Windows.Forms.TextBox
    Public WithEvents TextPeachInsert As System.Windows.Forms.TextBox
    Public WithEvents TextBlueIndent As System.Windows.Forms.TextBox
    Public WithEvents TextRedIndent As System.Windows.Forms.TextBox
    Public WithEvents TextGrayIndent As System.Windows.Forms.TextBox
    Public WithEvents TextPeachIndent As System.Windows.Forms.TextBox
    Public WithEvents CheckBlueCircle As System.Windows.Forms.CheckBox
    Public WithEvents CheckRedCircle As System.Windows.Forms.CheckBox
    Public WithEvents CheckGray As System.Windows.Forms.CheckBox
    Public WithEvents CheckPeach As System.Windows.Forms.CheckBox
    Public WithEvents CheckYellow As System.Windows.Forms.CheckBox
    Public WithEvents CheckGreen As System.Windows.Forms.CheckBox
    Public WithEvents CheckCyan As System.Windows.Forms.CheckBox
    Public WithEvents CheckMagenta As System.Windows.Forms.CheckBox
    Public WithEvents TextYellowIndent As System.Windows.Forms.TextBox
    Public WithEvents TextGreenIndent As System.Windows.Forms.TextBox
    Public WithEvents TextCyanIndent As System.Windows.Forms.TextBox
    Public WithEvents TextMagentaIndent As System.Windows.Forms.TextBox
    Public WithEvents TextYellowInsert As System.Windows.Forms.TextBox
    Public WithEvents TextGreenInsert As System.Windows.Forms.TextBox
    Public WithEvents TextCyanInsert As System.Windows.Forms.TextBox
    Public WithEvents TextMagentaInsert As System.Windows.Forms.TextBox
    Public WithEvents LabelBindent As Label
    Public WithEvents LabelRindent As Label
    Public WithEvents LabelGrayindent As Label
    Public WithEvents LabelPindent As Label
    Public WithEvents LabelYindent As Label
    Public WithEvents LabelGindent As Label
    Public WithEvents LabelCindent As Label
    Public WithEvents LabelMindent As Label
    Public WithEvents LabelIndent As Label
    Public WithEvents LabelInsert As Label
    Friend WithEvents lblOutlineStyles As System.Windows.Forms.Label
    Public WithEvents CheckBlanks As System.Windows.Forms.CheckBox
    Friend WithEvents dudOutlineStyles As System.Windows.Forms.DomainUpDown
    Friend WithEvents checkDoHighlights As System.Windows.Forms.CheckBox
    Friend WithEvents checkDoBookmarks As System.Windows.Forms.CheckBox
    Friend WithEvents checkDoAnnotations As System.Windows.Forms.CheckBox
    Public WithEvents arrangeByPageCheckBox As System.Windows.Forms.CheckBox
End Class
