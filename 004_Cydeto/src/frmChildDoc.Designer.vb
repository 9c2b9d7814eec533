Partial Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements ModernUI.IChildDocument

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ColumnNoteUndo = New ColumnnoteFiles.ColumnNoteUndo(10)
        HLUndo = New HyperlinkUndo()
        HyperlinkPositionUsed = 0
        boolDirty = False
        arrLines = New Ruler.lineStruct(2) {}
        reviewChkState = New reviewState(9) {}
        bReviewOpen = False
        currentColWidth = New Integer(2) {}
        AssignmentDocIndex = -1
        prChkboxArr = New CheckBox(9) {}
        colHeaderLabel = New Label(2) {}
        threeColWidth = New Integer(2) {}
        twoColWidth = New Integer(1) {}
        colNoteHeaderActiveColor = Color.Blue
        colNoteHeaderInactiveColor = Color.LightBlue
        bibliographyNoteHeaderActiveColor = Color.FromArgb(81, 186, 60)
        bibliographyNoteHeaderInactiveColor = Color.FromArgb(161, 198, 153)
        bibliographyHeaderLabel = New Label(2) {}
        HighlightInfoTemp = New List(Of HighlightInformation)()
        PressedKeys = New List(Of Short)()
        fClickDelay = SystemInformation.DoubleClickTime
        fClickOwner = ""
        fClickSize = SystemInformation.DoubleClickSize
        fClickTimer = New Timer()
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents tmrTextBackup As Timer
    Public WithEvents txtEditOCR As TextBox
    Public WithEvents tmrSoundScroll As Timer
    Public WithEvents ImageControlPrint As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
    Public WithEvents ImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
    Public WithEvents TextBox2 As AxATX45Lib.AxATX45
    Public WithEvents TextBoxPrint As AxATX45Lib.AxATX45
    Public WithEvents TextBox1 As AxATX45Lib.AxATX45
    Public WithEvents ThumbnailManager As AxTHUMBNAILMANAGERLib.AxThumbnailManager
    Public WithEvents _shpTabStop_0 As Label
    Public WithEvents _lnRulerVert_0 As Label
    Public WithEvents _lblRulerNumber_0 As Label
    Public WithEvents pctRuler As Panel
    Public WithEvents EditOCRTextBox As AxATX45Lib.AxATX45
    Public WithEvents imgHighlightCursor As PictureBox
    Public WithEvents imgCircleCursor As PictureBox
    Public WithEvents imgv11EraseCursor As PictureBox
    Public WithEvents imgv11HighlightCursor As PictureBox
    Public WithEvents imgv11CircleCursor As PictureBox
    Public WithEvents lblEditOCR As Label
    Public WithEvents imgClose As PictureBox
    Public WithEvents TextReplacer1 As AxTEXTREPLACERLib.AxTextReplacer
    Public WithEvents ePubReaderDoneReadingTimer As Timer
End Class
