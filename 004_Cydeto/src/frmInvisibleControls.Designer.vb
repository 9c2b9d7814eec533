Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmInvisibleControls
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents tmrEnabScan As System.Windows.Forms.Timer
    Public WithEvents tmrTIFQueue As System.Windows.Forms.Timer
    Public WithEvents ATXInit As AxATX45Lib.AxATX45
	Public WithEvents pctTextStampCreator2 As System.Windows.Forms.PictureBox
	Public WithEvents pctTextStampCreator As System.Windows.Forms.PictureBox
    Public WithEvents BackgroundImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
    Public WithEvents ColorImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
    Public CommonDialogOpen As System.Windows.Forms.OpenFileDialog
	Public CommonDialogSave As System.Windows.Forms.SaveFileDialog
	Public CommonDialogFont As System.Windows.Forms.FontDialog
	Public CommonDialogColor As System.Windows.Forms.ColorDialog
	Public CommonDialogPrint As System.Windows.Forms.PrintDialog
    Public WithEvents timerTwoPage As System.Windows.Forms.Timer
    Public WithEvents tmrADF As System.Windows.Forms.Timer
    Public WithEvents ShutdownTimer As System.Windows.Forms.Timer
    Public WithEvents TimerOCRDone As System.Windows.Forms.Timer
    Public WithEvents tmrMarathonMode As System.Windows.Forms.Timer
    Public WithEvents tmrCursor As System.Windows.Forms.Timer
    Public WithEvents timerSpeaker As System.Windows.Forms.Timer
    Public WithEvents tmrBatchMode As System.Windows.Forms.Timer
    Public WithEvents srPronounceLocal As AxSRCHREPLLib.AxSrchRepl
    Public WithEvents FileReceiverCtrl1 As AxFILERECEIVERLib.AxFileReceiverCtrl
    Public WithEvents srCorrect As AxSRCHREPLLib.AxSrchRepl
    Public WithEvents FormAnalyzerCtrl1 As AxFORMANALYZERLib.AxFormAnalyzerCtrl
    Public WithEvents srPronounce As AxSRCHREPLLib.AxSrchRepl
    Public WithEvents ReferenceLinker As AxREFERENCELINKERLib.AxReferenceLinker
    Public WithEvents InsertMarksOCX As AxTTSLib.AxInsertMarks
    Public WithEvents PageManager1 As AxFILESYSTEMLib.AxPageManager
	Public WithEvents Convert As AxFILECONVERSIONLib.AxFileConversion
	Public WithEvents ImgProcessor As AxIMAGEPROCESSORLib.AxImageProcessor
    Public WithEvents SmallAnchors As System.Windows.Forms.ImageList
    Public WithEvents LargeAnchors As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvisibleControls))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrEnabScan = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTIFQueue = New System.Windows.Forms.Timer(Me.components)
        Me.ATXInit = New AxATX45Lib.AxATX45()
        Me.pctTextStampCreator2 = New System.Windows.Forms.PictureBox()
        Me.pctTextStampCreator = New System.Windows.Forms.PictureBox()
        Me.BackgroundImageControl = New AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl()
        Me.ColorImageControl = New AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl()
        Me.CommonDialogOpen = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialogSave = New System.Windows.Forms.SaveFileDialog()
        Me.CommonDialogFont = New System.Windows.Forms.FontDialog()
        Me.CommonDialogColor = New System.Windows.Forms.ColorDialog()
        Me.CommonDialogPrint = New System.Windows.Forms.PrintDialog()
        Me.timerTwoPage = New System.Windows.Forms.Timer(Me.components)
        Me.tmrADF = New System.Windows.Forms.Timer(Me.components)
        Me.ShutdownTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerOCRDone = New System.Windows.Forms.Timer(Me.components)
        Me.tmrMarathonMode = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCursor = New System.Windows.Forms.Timer(Me.components)
        Me.timerSpeaker = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBatchMode = New System.Windows.Forms.Timer(Me.components)
        Me.srPronounceLocal = New AxSRCHREPLLib.AxSrchRepl()
        Me.FileReceiverCtrl1 = New AxFILERECEIVERLib.AxFileReceiverCtrl()
        Me.srCorrect = New AxSRCHREPLLib.AxSrchRepl()
        Me.FormAnalyzerCtrl1 = New AxFORMANALYZERLib.AxFormAnalyzerCtrl()
        Me.srPronounce = New AxSRCHREPLLib.AxSrchRepl()
        Me.ReferenceLinker = New AxREFERENCELINKERLib.AxReferenceLinker()
        Me.InsertMarksOCX = New AxTTSLib.AxInsertMarks()
        Me.PageManager1 = New AxFILESYSTEMLib.AxPageManager()
        Me.Convert = New AxFILECONVERSIONLib.AxFileConversion()
        Me.ImgProcessor = New AxIMAGEPROCESSORLib.AxImageProcessor()
        Me.SmallAnchors = New System.Windows.Forms.ImageList(Me.components)
        Me.LargeAnchors = New System.Windows.Forms.ImageList(Me.components)
        Me.timerAutoSpell = New System.Windows.Forms.Timer(Me.components)
        Me.TTS1 = New AxTTSLib.AxTTS()
        Me.onlBooks = New AxONLINEBOOKSLib.AxOnlineBooksCtrl()
        Me.workerAutoUpdateSearch = New System.ComponentModel.BackgroundWorker()
        Me.workerAutoUpdateFetch = New System.ComponentModel.BackgroundWorker()
        Me.tmrfileTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.ATXInit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTextStampCreator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTextStampCreator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackgroundImageControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorImageControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.srPronounceLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileReceiverCtrl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.srCorrect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormAnalyzerCtrl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.srPronounce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReferenceLinker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InsertMarksOCX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Convert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgProcessor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onlBooks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrEnabScan
        '
        Me.tmrEnabScan.Interval = 2000
        '
        'tmrTIFQueue
        '
        Me.tmrTIFQueue.Interval = 10
        '
        'ATXInit
        '
        Me.ATXInit.Location = New System.Drawing.Point(184, 8)
        Me.ATXInit.Name = "ATXInit"
        Me.ATXInit.OcxState = CType(resources.GetObject("ATXInit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ATXInit.Size = New System.Drawing.Size(71, 31)
        Me.ATXInit.TabIndex = 4
        '
        'pctTextStampCreator2
        '
        Me.pctTextStampCreator2.BackColor = System.Drawing.SystemColors.Control
        Me.pctTextStampCreator2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTextStampCreator2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTextStampCreator2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctTextStampCreator2.Location = New System.Drawing.Point(136, 8)
        Me.pctTextStampCreator2.Name = "pctTextStampCreator2"
        Me.pctTextStampCreator2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTextStampCreator2.Size = New System.Drawing.Size(33, 33)
        Me.pctTextStampCreator2.TabIndex = 3
        Me.pctTextStampCreator2.TabStop = False
        '
        'pctTextStampCreator
        '
        Me.pctTextStampCreator.BackColor = System.Drawing.SystemColors.Control
        Me.pctTextStampCreator.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTextStampCreator.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTextStampCreator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctTextStampCreator.Location = New System.Drawing.Point(88, 8)
        Me.pctTextStampCreator.Name = "pctTextStampCreator"
        Me.pctTextStampCreator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTextStampCreator.Size = New System.Drawing.Size(33, 33)
        Me.pctTextStampCreator.TabIndex = 2
        Me.pctTextStampCreator.TabStop = False
        '
        'BackgroundImageControl
        '
        Me.BackgroundImageControl.Enabled = True
        Me.BackgroundImageControl.Location = New System.Drawing.Point(48, 8)
        Me.BackgroundImageControl.Name = "BackgroundImageControl"
        Me.BackgroundImageControl.OcxState = CType(resources.GetObject("BackgroundImageControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.BackgroundImageControl.Size = New System.Drawing.Size(41, 31)
        Me.BackgroundImageControl.TabIndex = 1
        '
        'ColorImageControl
        '
        Me.ColorImageControl.Enabled = True
        Me.ColorImageControl.Location = New System.Drawing.Point(8, 8)
        Me.ColorImageControl.Name = "ColorImageControl"
        Me.ColorImageControl.OcxState = CType(resources.GetObject("ColorImageControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ColorImageControl.Size = New System.Drawing.Size(41, 31)
        Me.ColorImageControl.TabIndex = 0
        '
        'timerTwoPage
        '
        Me.timerTwoPage.Interval = 1
        '
        'tmrADF
        '
        Me.tmrADF.Interval = 2000
        '
        'ShutdownTimer
        '
        Me.ShutdownTimer.Interval = 1
        '
        'TimerOCRDone
        '
        Me.TimerOCRDone.Interval = 1
        '
        'tmrMarathonMode
        '
        '
        'tmrCursor
        '
        Me.tmrCursor.Interval = 1
        '
        'timerSpeaker
        '
        Me.timerSpeaker.Interval = 500
        '
        'tmrBatchMode
        '
        Me.tmrBatchMode.Interval = 1000
        '
        'srPronounceLocal
        '
        Me.srPronounceLocal.Enabled = True
        Me.srPronounceLocal.Location = New System.Drawing.Point(128, 200)
        Me.srPronounceLocal.Name = "srPronounceLocal"
        Me.srPronounceLocal.OcxState = CType(resources.GetObject("srPronounceLocal.OcxState"), System.Windows.Forms.AxHost.State)
        Me.srPronounceLocal.Size = New System.Drawing.Size(41, 41)
        Me.srPronounceLocal.TabIndex = 9
        '
        'FileReceiverCtrl1
        '
        Me.FileReceiverCtrl1.Enabled = True
        Me.FileReceiverCtrl1.Location = New System.Drawing.Point(8, 192)
        Me.FileReceiverCtrl1.Name = "FileReceiverCtrl1"
        Me.FileReceiverCtrl1.OcxState = CType(resources.GetObject("FileReceiverCtrl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FileReceiverCtrl1.Size = New System.Drawing.Size(41, 41)
        Me.FileReceiverCtrl1.TabIndex = 11
        '
        'srCorrect
        '
        Me.srCorrect.Enabled = True
        Me.srCorrect.Location = New System.Drawing.Point(88, 200)
        Me.srCorrect.Name = "srCorrect"
        Me.srCorrect.OcxState = CType(resources.GetObject("srCorrect.OcxState"), System.Windows.Forms.AxHost.State)
        Me.srCorrect.Size = New System.Drawing.Size(41, 41)
        Me.srCorrect.TabIndex = 12
        '
        'FormAnalyzerCtrl1
        '
        Me.FormAnalyzerCtrl1.Enabled = True
        Me.FormAnalyzerCtrl1.Location = New System.Drawing.Point(128, 160)
        Me.FormAnalyzerCtrl1.Name = "FormAnalyzerCtrl1"
        Me.FormAnalyzerCtrl1.OcxState = CType(resources.GetObject("FormAnalyzerCtrl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FormAnalyzerCtrl1.Size = New System.Drawing.Size(41, 41)
        Me.FormAnalyzerCtrl1.TabIndex = 17
        '
        'srPronounce
        '
        Me.srPronounce.Enabled = True
        Me.srPronounce.Location = New System.Drawing.Point(88, 160)
        Me.srPronounce.Name = "srPronounce"
        Me.srPronounce.OcxState = CType(resources.GetObject("srPronounce.OcxState"), System.Windows.Forms.AxHost.State)
        Me.srPronounce.Size = New System.Drawing.Size(41, 31)
        Me.srPronounce.TabIndex = 18
        '
        'ReferenceLinker
        '
        Me.ReferenceLinker.Enabled = True
        Me.ReferenceLinker.Location = New System.Drawing.Point(8, 160)
        Me.ReferenceLinker.Name = "ReferenceLinker"
        Me.ReferenceLinker.OcxState = CType(resources.GetObject("ReferenceLinker.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ReferenceLinker.Size = New System.Drawing.Size(31, 31)
        Me.ReferenceLinker.TabIndex = 19
        '
        'InsertMarksOCX
        '
        Me.InsertMarksOCX.Enabled = True
        Me.InsertMarksOCX.Location = New System.Drawing.Point(136, 128)
        Me.InsertMarksOCX.Name = "InsertMarksOCX"
        Me.InsertMarksOCX.OcxState = CType(resources.GetObject("InsertMarksOCX.OcxState"), System.Windows.Forms.AxHost.State)
        Me.InsertMarksOCX.Size = New System.Drawing.Size(31, 31)
        Me.InsertMarksOCX.TabIndex = 20
        '
        'PageManager1
        '
        Me.PageManager1.Enabled = True
        Me.PageManager1.Location = New System.Drawing.Point(168, 64)
        Me.PageManager1.Name = "PageManager1"
        Me.PageManager1.OcxState = CType(resources.GetObject("PageManager1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PageManager1.Size = New System.Drawing.Size(31, 31)
        Me.PageManager1.TabIndex = 21
        '
        'Convert
        '
        Me.Convert.Enabled = True
        Me.Convert.Location = New System.Drawing.Point(104, 96)
        Me.Convert.Name = "Convert"
        Me.Convert.OcxState = CType(resources.GetObject("Convert.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Convert.Size = New System.Drawing.Size(31, 31)
        Me.Convert.TabIndex = 24
        '
        'ImgProcessor
        '
        Me.ImgProcessor.Enabled = True
        Me.ImgProcessor.Location = New System.Drawing.Point(136, 64)
        Me.ImgProcessor.Name = "ImgProcessor"
        Me.ImgProcessor.OcxState = CType(resources.GetObject("ImgProcessor.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImgProcessor.Size = New System.Drawing.Size(31, 31)
        Me.ImgProcessor.TabIndex = 25
        '
        'SmallAnchors
        '
        Me.SmallAnchors.ImageStream = CType(resources.GetObject("SmallAnchors.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallAnchors.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SmallAnchors.Images.SetKeyName(0, "Bookmark")
        Me.SmallAnchors.Images.SetKeyName(1, "BookmarkSelected")
        Me.SmallAnchors.Images.SetKeyName(2, "Sound")
        Me.SmallAnchors.Images.SetKeyName(3, "SoundSelected")
        Me.SmallAnchors.Images.SetKeyName(4, "Hyperlink")
        Me.SmallAnchors.Images.SetKeyName(5, "ModUIBookmark.png")
        Me.SmallAnchors.Images.SetKeyName(6, "ModUIBookmarkSelected.png")
        Me.SmallAnchors.Images.SetKeyName(7, "ModUISound.png")
        Me.SmallAnchors.Images.SetKeyName(8, "ModUISoundSelected.png")
        '
        'LargeAnchors
        '
        Me.LargeAnchors.ImageStream = CType(resources.GetObject("LargeAnchors.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LargeAnchors.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LargeAnchors.Images.SetKeyName(0, "Bookmark")
        Me.LargeAnchors.Images.SetKeyName(1, "BookmarkSelected")
        Me.LargeAnchors.Images.SetKeyName(2, "Sound")
        Me.LargeAnchors.Images.SetKeyName(3, "SoundSelected")
        Me.LargeAnchors.Images.SetKeyName(4, "Hyperlink")
        Me.LargeAnchors.Images.SetKeyName(5, "ModUIBookmark.png")
        Me.LargeAnchors.Images.SetKeyName(6, "ModUIBookmarkSelected.png")
        Me.LargeAnchors.Images.SetKeyName(7, "ModUISound.png")
        Me.LargeAnchors.Images.SetKeyName(8, "ModUISoundSelected.png")
        '
        'timerAutoSpell
        '
        '
        'TTS1
        '
        Me.TTS1.Enabled = True
        Me.TTS1.Location = New System.Drawing.Point(25, 109)
        Me.TTS1.Name = "TTS1"
        Me.TTS1.OcxState = CType(resources.GetObject("TTS1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TTS1.Size = New System.Drawing.Size(23, 29)
        Me.TTS1.TabIndex = 26
        '
        'onlBooks
        '
        Me.onlBooks.Enabled = True
        Me.onlBooks.Location = New System.Drawing.Point(65, 109)
        Me.onlBooks.Name = "onlBooks"
        Me.onlBooks.OcxState = CType(resources.GetObject("onlBooks.OcxState"), System.Windows.Forms.AxHost.State)
        Me.onlBooks.Size = New System.Drawing.Size(23, 28)
        Me.onlBooks.TabIndex = 29
        '
        'workerAutoUpdateSearch
        '
        '
        'workerAutoUpdateFetch
        '
        '
        'tmrfileTimer
        '
        Me.tmrfileTimer.Enabled = True
        Me.tmrfileTimer.Interval = 5000
        '
        'frmInvisibleControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(243, 278)
        Me.ControlBox = False
        Me.Controls.Add(Me.onlBooks)
        Me.Controls.Add(Me.TTS1)
        Me.Controls.Add(Me.ATXInit)
        Me.Controls.Add(Me.pctTextStampCreator2)
        Me.Controls.Add(Me.pctTextStampCreator)
        Me.Controls.Add(Me.BackgroundImageControl)
        Me.Controls.Add(Me.ColorImageControl)
        Me.Controls.Add(Me.srPronounceLocal)
        Me.Controls.Add(Me.FileReceiverCtrl1)
        Me.Controls.Add(Me.srCorrect)
        Me.Controls.Add(Me.FormAnalyzerCtrl1)
        Me.Controls.Add(Me.srPronounce)
        Me.Controls.Add(Me.ReferenceLinker)
        Me.Controls.Add(Me.InsertMarksOCX)
        Me.Controls.Add(Me.PageManager1)
        Me.Controls.Add(Me.Convert)
        Me.Controls.Add(Me.ImgProcessor)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInvisibleControls"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        CType(Me.ATXInit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTextStampCreator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTextStampCreator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackgroundImageControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorImageControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.srPronounceLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileReceiverCtrl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.srCorrect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormAnalyzerCtrl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.srPronounce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReferenceLinker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InsertMarksOCX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Convert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgProcessor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onlBooks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents timerAutoSpell As System.Windows.Forms.Timer
    Friend WithEvents TTS1 As AxTTSLib.AxTTS
    Friend WithEvents onlBooks As AxONLINEBOOKSLib.AxOnlineBooksCtrl
    Friend WithEvents workerAutoUpdateSearch As System.ComponentModel.BackgroundWorker
    Friend WithEvents workerAutoUpdateFetch As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrfileTimer As System.Windows.Forms.Timer
#End Region
End Class
