Partial Class frmChildDoc
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChildDoc))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrTextBackup = New System.Windows.Forms.Timer(Me.components)
        Me.txtEditOCR = New System.Windows.Forms.TextBox
        Me.tmrSoundScroll = New System.Windows.Forms.Timer(Me.components)
        Me.ImageControlPrint = New AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
        Me.ImageControl = New AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
        Me.TextBox2 = New AxATX45Lib.AxATX45
        Me.TextBoxPrint = New AxATX45Lib.AxATX45
        Me.TextBox1 = New AxATX45Lib.AxATX45
        Me.ThumbnailManager = New AxTHUMBNAILMANAGERLib.AxThumbnailManager
        Me.pctRuler = New System.Windows.Forms.Panel
        Me._shpTabStop_0 = New System.Windows.Forms.Label
        Me._lnRulerVert_0 = New System.Windows.Forms.Label
        Me._lblRulerNumber_0 = New System.Windows.Forms.Label
        Me.EditOCRTextBox = New AxATX45Lib.AxATX45
        Me.imgHighlightCursor = New System.Windows.Forms.PictureBox
        Me.imgCircleCursor = New System.Windows.Forms.PictureBox
        Me.imgv11EraseCursor = New System.Windows.Forms.PictureBox
        Me.imgv11HighlightCursor = New System.Windows.Forms.PictureBox
        Me.imgv11CircleCursor = New System.Windows.Forms.PictureBox
        Me.lblEditOCR = New System.Windows.Forms.Label
        Me.imgClose = New System.Windows.Forms.PictureBox
        Me.TextReplacer1 = New AxTEXTREPLACERLib.AxTextReplacer
        Me.TextBox3 = New AxATX45Lib.AxATX45
        Me.prChkGroupBox = New System.Windows.Forms.GroupBox()
        Me.dscrGroupBox = New System.Windows.Forms.GroupBox()
        Me.dscrTextBox = New System.Windows.Forms.TextBox()
        Me.draftWLTab = New System.Windows.Forms.TabControl
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.colNoteWTPanel = New System.Windows.Forms.Panel
        Me.bibliographyNotePanel = New System.Windows.Forms.Panel
        Me.CoverPanel = New System.Windows.Forms.Label
        Me.uncoverSecondColCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdShowSecondCol = New System.Windows.Forms.ToolStripMenuItem()
        Me.noteTextBox = New AxATX45Lib.AxATX45
        Me.bibliographyNoteTextBox = New AxATX45Lib.AxATX45
        Me.Diagram = New BrainStormer.Diagram
        Me.colHeaderCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdEditColHeaders = New System.Windows.Forms.ToolStripMenuItem
        Me.ePubReaderDoneReadingTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.ImageControlPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThumbnailManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctRuler.SuspendLayout()
        CType(Me.EditOCRTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgHighlightCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCircleCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgv11EraseCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgv11HighlightCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgv11CircleCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextReplacer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.prChkGroupBox.SuspendLayout()
        Me.colNoteWTPanel.SuspendLayout()
        Me.bibliographyNotePanel.SuspendLayout()
        Me.uncoverSecondColCMS.SuspendLayout()
        CType(Me.noteTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bibliographyNoteTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.colHeaderCMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrTextBackup
        '
        Me.tmrTextBackup.Interval = 1000
        '
        'ePubReaderDoneReadingTimer
        '
        Me.ePubReaderDoneReadingTimer.Interval = 5000
        '
        'txtEditOCR
        '
        Me.txtEditOCR.AcceptsReturn = True
        Me.txtEditOCR.BackColor = System.Drawing.SystemColors.Window
        Me.txtEditOCR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEditOCR.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditOCR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditOCR.Location = New System.Drawing.Point(216, 352)
        Me.txtEditOCR.MaxLength = 0
        Me.txtEditOCR.Name = "txtEditOCR"
        Me.txtEditOCR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEditOCR.Size = New System.Drawing.Size(241, 22)
        Me.txtEditOCR.TabIndex = 9
        Me.txtEditOCR.Visible = False
        '
        'tmrSoundScroll
        '
        '
        'ImageControlPrint
        '
        Me.ImageControlPrint.Enabled = True
        Me.ImageControlPrint.Location = New System.Drawing.Point(448, 168)
        Me.ImageControlPrint.Name = "ImageControlPrint"
        Me.ImageControlPrint.OcxState = CType(resources.GetObject("ImageControlPrint.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageControlPrint.Size = New System.Drawing.Size(129, 33)
        Me.ImageControlPrint.TabIndex = 6
        Me.ImageControlPrint.Visible = False
        '
        'ImageControl
        '
        Me.ImageControl.CausesValidation = False
        Me.ImageControl.Enabled = True
        Me.ImageControl.Location = New System.Drawing.Point(8, 168)
        Me.ImageControl.Name = "ImageControl"
        Me.ImageControl.OcxState = CType(resources.GetObject("ImageControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageControl.Size = New System.Drawing.Size(425, 81)
        Me.ImageControl.TabIndex = 2
        Me.ImageControl.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(8, 128)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.OcxState = CType(resources.GetObject("TextBox2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextBox2.Size = New System.Drawing.Size(425, 33)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Visible = False
        '
        'TextBoxPrint
        '
        Me.TextBoxPrint.Location = New System.Drawing.Point(448, 40)
        Me.TextBoxPrint.Name = "TextBoxPrint"
        Me.TextBoxPrint.OcxState = CType(resources.GetObject("TextBoxPrint.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextBoxPrint.Size = New System.Drawing.Size(129, 33)
        Me.TextBoxPrint.TabIndex = 5
        Me.TextBoxPrint.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.OcxState = CType(resources.GetObject("TextBox1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextBox1.Size = New System.Drawing.Size(425, 81)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'ThumbnailManager
        '
        Me.ThumbnailManager.Enabled = True
        Me.ThumbnailManager.Location = New System.Drawing.Point(448, 216)
        Me.ThumbnailManager.Name = "ThumbnailManager"
        Me.ThumbnailManager.OcxState = CType(resources.GetObject("ThumbnailManager.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ThumbnailManager.Size = New System.Drawing.Size(33, 33)
        Me.ThumbnailManager.TabIndex = 4
        Me.ThumbnailManager.Visible = False
        '
        'pctRuler
        '
        Me.pctRuler.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pctRuler.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctRuler.Controls.Add(Me._shpTabStop_0)
        Me.pctRuler.Controls.Add(Me._lnRulerVert_0)
        Me.pctRuler.Controls.Add(Me._lblRulerNumber_0)
        Me.pctRuler.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctRuler.Dock = System.Windows.Forms.DockStyle.Top
        Me.pctRuler.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctRuler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctRuler.Location = New System.Drawing.Point(0, 0)
        Me.pctRuler.Name = "pctRuler"
        Me.pctRuler.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctRuler.Size = New System.Drawing.Size(740, 33)
        Me.pctRuler.TabIndex = 10
        Me.pctRuler.TabStop = True
        Me.pctRuler.Visible = False
        '
        '_shpTabStop_0
        '
        Me._shpTabStop_0.BackColor = System.Drawing.Color.Red
        Me._shpTabStop_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._shpTabStop_0.ForeColor = System.Drawing.Color.Black
        Me._shpTabStop_0.Location = New System.Drawing.Point(8, 2)
        Me._shpTabStop_0.Name = "_shpTabStop_0"
        Me._shpTabStop_0.Size = New System.Drawing.Size(10, 10)
        Me._shpTabStop_0.TabIndex = 0
        Me._shpTabStop_0.Text = "_shpTabStop_0"
        Me._shpTabStop_0.Visible = False
        '
        '_lnRulerVert_0
        '
        Me._lnRulerVert_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me._lnRulerVert_0.Location = New System.Drawing.Point(24, 0)
        Me._lnRulerVert_0.Name = "_lnRulerVert_0"
        Me._lnRulerVert_0.Size = New System.Drawing.Size(1, 24)
        Me._lnRulerVert_0.TabIndex = 1
        Me._lnRulerVert_0.Visible = False
        '
        '_lblRulerNumber_0
        '
        Me._lblRulerNumber_0.AutoSize = True
        Me._lblRulerNumber_0.BackColor = System.Drawing.Color.Transparent
        Me._lblRulerNumber_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblRulerNumber_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblRulerNumber_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me._lblRulerNumber_0.Location = New System.Drawing.Point(16, 16)
        Me._lblRulerNumber_0.Name = "_lblRulerNumber_0"
        Me._lblRulerNumber_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblRulerNumber_0.Size = New System.Drawing.Size(13, 14)
        Me._lblRulerNumber_0.TabIndex = 3
        Me._lblRulerNumber_0.Text = "#"
        Me._lblRulerNumber_0.Visible = False
        '
        'EditOCRTextBox
        '
        Me.EditOCRTextBox.Location = New System.Drawing.Point(8, 264)
        Me.EditOCRTextBox.Name = "EditOCRTextBox"
        Me.EditOCRTextBox.OcxState = CType(resources.GetObject("EditOCRTextBox.OcxState"), System.Windows.Forms.AxHost.State)
        Me.EditOCRTextBox.Size = New System.Drawing.Size(425, 81)
        Me.EditOCRTextBox.TabIndex = 7
        Me.EditOCRTextBox.Visible = False
        '
        'imgHighlightCursor
        '
        Me.imgHighlightCursor.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgHighlightCursor.Image = CType(resources.GetObject("imgHighlightCursor.Image"), System.Drawing.Image)
        Me.imgHighlightCursor.Location = New System.Drawing.Point(496, 344)
        Me.imgHighlightCursor.Name = "imgHighlightCursor"
        Me.imgHighlightCursor.Size = New System.Drawing.Size(32, 32)
        Me.imgHighlightCursor.TabIndex = 11
        Me.imgHighlightCursor.TabStop = False
        Me.imgHighlightCursor.Visible = False
        '
        'imgCircleCursor
        '
        Me.imgCircleCursor.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCircleCursor.Image = CType(resources.GetObject("imgCircleCursor.Image"), System.Drawing.Image)
        Me.imgCircleCursor.Location = New System.Drawing.Point(536, 344)
        Me.imgCircleCursor.Name = "imgCircleCursor"
        Me.imgCircleCursor.Size = New System.Drawing.Size(32, 32)
        Me.imgCircleCursor.TabIndex = 12
        Me.imgCircleCursor.TabStop = False
        Me.imgCircleCursor.Visible = False
        '
        'imgv11EraseCursor
        '
        Me.imgv11EraseCursor.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgv11EraseCursor.Image = CType(resources.GetObject("imgv11EraseCursor.Image"), System.Drawing.Image)
        Me.imgv11EraseCursor.Location = New System.Drawing.Point(488, 304)
        Me.imgv11EraseCursor.Name = "imgv11EraseCursor"
        Me.imgv11EraseCursor.Size = New System.Drawing.Size(32, 32)
        Me.imgv11EraseCursor.TabIndex = 13
        Me.imgv11EraseCursor.TabStop = False
        Me.imgv11EraseCursor.Visible = False
        '
        'imgv11HighlightCursor
        '
        Me.imgv11HighlightCursor.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgv11HighlightCursor.Image = CType(resources.GetObject("imgv11HighlightCursor.Image"), System.Drawing.Image)
        Me.imgv11HighlightCursor.Location = New System.Drawing.Point(448, 304)
        Me.imgv11HighlightCursor.Name = "imgv11HighlightCursor"
        Me.imgv11HighlightCursor.Size = New System.Drawing.Size(32, 32)
        Me.imgv11HighlightCursor.TabIndex = 14
        Me.imgv11HighlightCursor.TabStop = False
        Me.imgv11HighlightCursor.Visible = False
        '
        'imgv11CircleCursor
        '
        Me.imgv11CircleCursor.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgv11CircleCursor.Image = CType(resources.GetObject("imgv11CircleCursor.Image"), System.Drawing.Image)
        Me.imgv11CircleCursor.Location = New System.Drawing.Point(528, 304)
        Me.imgv11CircleCursor.Name = "imgv11CircleCursor"
        Me.imgv11CircleCursor.Size = New System.Drawing.Size(32, 32)
        Me.imgv11CircleCursor.TabIndex = 15
        Me.imgv11CircleCursor.TabStop = False
        Me.imgv11CircleCursor.Visible = False
        '
        'lblEditOCR
        '
        Me.lblEditOCR.BackColor = System.Drawing.SystemColors.Control
        Me.lblEditOCR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEditOCR.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditOCR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEditOCR.Location = New System.Drawing.Point(64, 356)
        Me.lblEditOCR.Name = "lblEditOCR"
        Me.lblEditOCR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEditOCR.Size = New System.Drawing.Size(145, 17)
        Me.lblEditOCR.TabIndex = 8
        Me.lblEditOCR.Text = "Selected Word:"
        Me.lblEditOCR.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblEditOCR.Visible = False
        '
        'imgClose
        '
        Me.imgClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgClose.Image = CType(resources.GetObject("imgClose.Image"), System.Drawing.Image)
        Me.imgClose.Location = New System.Drawing.Point(528, 120)
        Me.imgClose.Name = "imgClose"
        Me.imgClose.Size = New System.Drawing.Size(16, 14)
        Me.imgClose.TabIndex = 16
        Me.imgClose.TabStop = False
        '
        'TextReplacer1
        '
        Me.TextReplacer1.Enabled = True
        Me.TextReplacer1.Location = New System.Drawing.Point(480, 216)
        Me.TextReplacer1.Name = "TextReplacer1"
        Me.TextReplacer1.OcxState = CType(resources.GetObject("TextReplacer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextReplacer1.Size = New System.Drawing.Size(33, 33)
        Me.TextReplacer1.TabIndex = 17
        Me.TextReplacer1.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(449, 82)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.OcxState = CType(resources.GetObject("TextBox3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextBox3.Size = New System.Drawing.Size(127, 22)
        Me.TextBox3.TabIndex = 19
        Me.TextBox3.Visible = False
        '
        'prChkGroupBox
        '
        Me.prChkGroupBox.BackColor = System.Drawing.SystemColors.Window
        Me.prChkGroupBox.Controls.Add(Me.dscrGroupBox)
        Me.prChkGroupBox.Controls.Add(Me.dscrTextBox)
        Me.prChkGroupBox.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prChkGroupBox.Location = New System.Drawing.Point(588, 40)
        Me.prChkGroupBox.Name = "prChkGroupBox"
        Me.prChkGroupBox.Size = New System.Drawing.Size(140, 382)
        Me.prChkGroupBox.TabIndex = 21
        Me.prChkGroupBox.TabStop = False
        Me.prChkGroupBox.Text = "Review Checklist"
        '
        'dscrGroupBox
        '
        Me.dscrGroupBox.Location = New System.Drawing.Point(26, 249)
        Me.dscrGroupBox.Name = "dscrGroupBox"
        Me.dscrGroupBox.Size = New System.Drawing.Size(107, 103)
        Me.dscrGroupBox.TabIndex = 1
        Me.dscrGroupBox.TabStop = False
        Me.dscrGroupBox.Text = "GroupBox1"
        '
        'dscrTextBox
        '
        Me.dscrTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dscrTextBox.Location = New System.Drawing.Point(24, 249)
        Me.dscrTextBox.Multiline = True
        Me.dscrTextBox.Name = "dscrTextBox"
        Me.dscrTextBox.Size = New System.Drawing.Size(110, 87)
        Me.dscrTextBox.TabIndex = 0
        Me.dscrTextBox.Text = "dscrTextBox"
        '
        'draftWLTab
        '
        Me.draftWLTab.Location = New System.Drawing.Point(8, 356)
        Me.draftWLTab.Name = "draftWLTab"
        Me.draftWLTab.SelectedIndex = 0
        Me.draftWLTab.Size = New System.Drawing.Size(101, 66)
        Me.draftWLTab.TabIndex = 22
        '
        'colNoteWTPanel
        '
        Me.colNoteWTPanel.BackColor = System.Drawing.SystemColors.Window
        Me.colNoteWTPanel.Controls.Add(Me.CoverPanel)
        Me.colNoteWTPanel.Controls.Add(Me.noteTextBox)
        Me.colNoteWTPanel.Location = New System.Drawing.Point(216, 387)
        Me.colNoteWTPanel.Name = "colNoteWTPanel"
        Me.colNoteWTPanel.Size = New System.Drawing.Size(241, 35)
        Me.colNoteWTPanel.TabIndex = 23
        '
        'CoverPanel
        '
        Me.CoverPanel.ContextMenuStrip = Me.uncoverSecondColCMS
        Me.CoverPanel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CoverPanel.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.CoverPanel.Location = New System.Drawing.Point(172, 2)
        Me.CoverPanel.Name = "CoverPanel"
        Me.CoverPanel.Size = New System.Drawing.Size(53, 25)
        Me.CoverPanel.TabIndex = 1
        Me.CoverPanel.Text = "Column Hidden"
        Me.CoverPanel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CoverPanel.Visible = False
        '
        'uncoverSecondColCMS
        '
        Me.uncoverSecondColCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdShowSecondCol})
        Me.uncoverSecondColCMS.Name = "uncoverSecondColCMS"
        Me.uncoverSecondColCMS.Size = New System.Drawing.Size(193, 26)
        '
        'cmdShowSecondCol
        '
        Me.cmdShowSecondCol.Name = "cmdShowSecondCol"
        Me.cmdShowSecondCol.Size = New System.Drawing.Size(192, 22)
        Me.cmdShowSecondCol.Text = "Show the 2nd Column"
        '
        'noteTextBox
        '
        Me.noteTextBox.Location = New System.Drawing.Point(0, 0)
        Me.noteTextBox.Name = "noteTextBox"
        Me.noteTextBox.OcxState = CType(resources.GetObject("noteTextBox.OcxState"), System.Windows.Forms.AxHost.State)
        Me.noteTextBox.Size = New System.Drawing.Size(166, 29)
        Me.noteTextBox.TabIndex = 0
        '
        'bibliographyNotePanel
        '
        Me.bibliographyNotePanel.BackColor = System.Drawing.SystemColors.Window
        Me.bibliographyNotePanel.Controls.Add(Me.bibliographyNoteTextBox)
        Me.bibliographyNotePanel.Location = New System.Drawing.Point(216, 387)
        Me.bibliographyNotePanel.Name = "bibliographyNotePanel"
        Me.bibliographyNotePanel.Size = New System.Drawing.Size(241, 35)
        Me.bibliographyNotePanel.TabIndex = 23
        '
        'bibliographyNoteTextBox
        '
        Me.bibliographyNoteTextBox.Location = New System.Drawing.Point(0, 0)
        Me.bibliographyNoteTextBox.Name = "bibliographyTextBox"
        Me.bibliographyNoteTextBox.OcxState = CType(resources.GetObject("bibliographyTextBox.OcxState"), System.Windows.Forms.AxHost.State)
        Me.bibliographyNoteTextBox.Size = New System.Drawing.Size(166, 29)
        Me.bibliographyNoteTextBox.TabIndex = 0
        '
        'Diagram
        '
        Me.Diagram.AllowDrop = True
        Me.Diagram.AutoScroll = True
        Me.Diagram.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Diagram.conceptMap = Nothing
        Me.Diagram.DefaultEdgeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Diagram.DefaultFillColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.Diagram.DefaultNodeSize = New System.Drawing.Size(180, 74)
        Me.Diagram.DefaultShape = BrainStormer.NodeShape.Rectangle
        Me.Diagram.DefaultTextColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Diagram.DefaultTextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Diagram.LinkState = False
        Me.Diagram.Location = New System.Drawing.Point(500, 392)
        Me.Diagram.Name = "Diagram"
        Me.Diagram.RapidFire = False
        Me.Diagram.ReadingRef = Nothing
        Me.Diagram.Size = New System.Drawing.Size(28, 22)
        Me.Diagram.TabIndex = 24
        Me.Diagram.UndoLimit = 10
        Me.Diagram.Visible = False
        Me.Diagram.Zoom = 1.0!
        '
        'colHeaderCMS
        '
        Me.colHeaderCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdEditColHeaders})
        Me.colHeaderCMS.Name = "colHeaderCMS"
        Me.colHeaderCMS.Size = New System.Drawing.Size(196, 26)
        '
        'cmdEditColHeaders
        '
        Me.cmdEditColHeaders.Name = "cmdEditColHeaders"
        Me.cmdEditColHeaders.Size = New System.Drawing.Size(195, 22)
        Me.cmdEditColHeaders.Text = "Edit Column Headers..."
        '
        'frmChildDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(740, 434)
        Me.Controls.Add(Me.Diagram)
        Me.Controls.Add(Me.colNoteWTPanel)
        Me.Controls.Add(Me.bibliographyNotePanel)
        Me.Controls.Add(Me.draftWLTab)
        Me.Controls.Add(Me.prChkGroupBox)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.txtEditOCR)
        Me.Controls.Add(Me.ImageControlPrint)
        Me.Controls.Add(Me.ImageControl)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBoxPrint)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ThumbnailManager)
        Me.Controls.Add(Me.pctRuler)
        Me.Controls.Add(Me.EditOCRTextBox)
        Me.Controls.Add(Me.imgHighlightCursor)
        Me.Controls.Add(Me.imgCircleCursor)
        Me.Controls.Add(Me.imgv11EraseCursor)
        Me.Controls.Add(Me.imgv11HighlightCursor)
        Me.Controls.Add(Me.imgv11CircleCursor)
        Me.Controls.Add(Me.lblEditOCR)
        Me.Controls.Add(Me.imgClose)
        Me.Controls.Add(Me.TextReplacer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(155, 111)
        Me.Name = "frmChildDoc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "0"
        Me.Text = "Form1"
        CType(Me.ImageControlPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThumbnailManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctRuler.ResumeLayout(False)
        Me.pctRuler.PerformLayout()
        CType(Me.EditOCRTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgHighlightCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCircleCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgv11EraseCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgv11HighlightCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgv11CircleCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextReplacer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.prChkGroupBox.ResumeLayout(False)
        Me.prChkGroupBox.PerformLayout()
        Me.colNoteWTPanel.ResumeLayout(False)
        Me.bibliographyNotePanel.ResumeLayout(False)
        Me.uncoverSecondColCMS.ResumeLayout(False)
        CType(Me.noteTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bibliographyNoteTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.colHeaderCMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
