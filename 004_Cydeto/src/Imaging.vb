Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Module Imaging
    '----------------------------------------------------------------------------------------------------------
    '                                        ACCESSIBLE IMAGE CONTROL
    '----------------------------------------------------------------------------------------------------------
    Public Const FILE_VER As String = "22.0"
    ''' <summary>
    ''' Value name in the user preference file. When it reads "True" (compared case-insensitively
    ''' under Option Compare Text), ImgControlRenderToPrinter renders through a memory DC without
    ''' asking the control whether that is needed.
    ''' </summary>
    Private Const strRegUserKeyValueMemRender As String = "RenderPrintViaMem"
    ''' <summary>
    ''' Load status that InternalLoadCPCPicture resets to 0 on success; the CPC and file loading
    ''' routines append it to their assert messages. Labels named LoadCPCErr inside those routines
    ''' are jump targets, not this field.
    ''' </summary>
    Private LoadCPCErr As Short
    Private AnnFileChecked As Boolean
    Private Const SM_CYHTHUMB As Short = 9
    Private Const SM_CXHTHUMB As Short = 10
    '----ANNOTATION TYPES
    Public Const ANNOBJ_TYPE_NONE As Short = 0      'NO DISPLAY
    ''' <summary>
    ''' Annotation type codes. ImgControlCreateAnchor builds a bordered label for ANNOBJ_TYPE_NOTE
    ''' and image stamps for SOUND and BOOKMARK, and ConvertV6ColorToV7Color leaves HIGHLIGHT notes
    ''' out when it rescales note positions.
    ''' </summary>
    Public Const ANNOBJ_TYPE_HIGHLIGHT As Short = 1
    Public Const ANNOBJ_TYPE_WORD As Short = 2
    Public Const ANNOBJ_TYPE_LINE As Short = 3
    Public Const ANNOBJ_TYPE_SELECT As Short = 4
    Public Const ANNOBJ_TYPE_NOTE As Short = 5
    Public Const ANNOBJ_TYPE_HIGHLIGHT_PRINT As Short = 6
    Public Const ANNOBJ_TYPE_SOUND As Short = 7
    Public Const ANNOBJ_TYPE_BOOKMARK As Short = 8
    Public Const ANNOBJ_TYPE_TEXT As Short = 9
    Public Const ANNOBJ_TYPE_STICKYNOTE As Short = 10
    Public Const ANNOBJ_TYPE_TEACHERNOTE As Short = 11
    Public Const ANNOBJ_TYPE_ELLIPSE As Short = 12
    Public Const ANNOBJ_TYPE_ELLIPSE_SELECT As Short = 13
    Public Const ANNOBJ_TYPE_ELLIPSE_PRINT As Short = 14
    Public Const ANNOBJ_TYPE_HYPERLINK As Short = 15
    Public Const ANNOBJ_TYPE_CROSSOUT As Short = 17
    Public Const ANNOBJ_TYPE_CROSSOUT_PRINT As Short = 18
    Public Const ANNOBJ_TYPE_CROSSOUT_SELECT As Short = 19
    '--CONSTANTS FOR RENDERING
    Public Const DPI_SCREEN As Short = 75
    ''' <summary>
    ''' Quality codes for the control's ImageQuality property; ImgControlPrintNextCopy copies the
    ''' display control's value to the print control before printing.
    ''' </summary>
    Public Const IMG_QUALITY_LOW As Short = 0
    Public Const IMG_QUALITY_MEDIUM As Short = 1
    Public Const IMG_QUALITY_HIGH As Short = 2
    Public Const ORDER_RGB As Short = 0
    Public Const FILE_TIF As Short = 3
    Public Const FILE_BMP As Short = 6

    ''' <summary>
    ''' Mouse pointer codes in the classic VB numbering, passed by SetImagePointer to the control's
    ''' MousePointer. Two are reused elsewhere as plain numbers: OLDVBHOURGLASS (11) is the anchor
    ''' type for chapter jump labels in ImgControlCreateAnchor, and OLDVBSIZEALL (15) is a GetColor
    ''' index for anchor label text.
    ''' </summary>
    Public Const OLDVBARROW As Integer = 1
    Public Const OLDVBARROWHOURGLASS As Integer = 13
    Public Const OLDVBARROWQUESTION As Integer = 14
    Public Const OLDVBCROSSHAIR As Integer = 2
    Public Const OLDVBCUSTOM As Integer = 99
    Public Const OLDVBDEFAULT As Integer = 0
    Public Const OLDVBHOURGLASS As Integer = 11
    Public Const OLDVBIBEAM As Integer = 3
    Public Const OLDVBICONPOINTER As Integer = 4
    Public Const OLDVBNODROP As Integer = 12
    Public Const OLDVBSIZEALL As Integer = 15
    Public Const OLDVBSIZENESW As Integer = 6
    Public Const OLDVBSIZENS As Integer = 7
    Public Const OLDVBSIZENWSE As Integer = 8
    Public Const OLDVBSIZEPOINTER As Integer = 5
    Public Const OLDVBSIZEWE As Integer = 9
    Public Const OLDVBUPARROW As Integer = 10

    '--Reading orders of notes
    Public Const strReadingOrderInPlace As String = "In Place"
    ''' <summary>
    ''' Untranslated reading-order names, stored as such in the note preferences; the strTrans
    ''' fields below hold the localized text for display, fetched from LocaleModule when the module
    ''' is first used.
    ''' </summary>
    Public Const strReadingOrderBeforePrimary As String = "Before Primary Text"
    Public Const strReadingOrderAfterPrimary As String = "After Primary Text"
    Public Const strReadingOrderBeforeSecondary As String = "Before Secondary Text"
    Public Const strReadingOrderAfterSecondary As String = "After Secondary Text"
    Public Const strReadingOrderManual As String = "Manual"
    Public Const strReadingOrderNeverRead As String = "Never Read"
    Public strTransReadingOrderInPlace As String = LocaleModule.GetMsg(8849)    '"In Place"
    Public strTransReadingOrderBeforePrimary As String = LocaleModule.GetMsg(8844)      '"Before Primary Text"
    Public strTransReadingOrderAfterPrimary As String = LocaleModule.GetMsg(8842)       '"After Primary Text"
    Public strTransReadingOrderBeforeSecondary As String = LocaleModule.GetMsg(8845)    '"Before Secondary Text"
    Public strTransReadingOrderAfterSecondary As String = LocaleModule.GetMsg(8843)     '"After Secondary Text"
    Public strTransReadingOrderManual As String = LocaleModule.GetMsg(8851)     '"Manual"
    Public strTransReadingOrderNeverRead As String = LocaleModule.GetMsg(8854)      '"Never Read"


    ''' <summary>
    ''' Win32 calls used by GetScreenDPI to read the screen's vertical logical DPI from the desktop
    ''' device context.
    ''' </summary>
    Private Declare Function GetDC Lib "User32" (ByVal hWnd As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function ReleaseDC Lib "User32" (ByVal hWnd As Integer, ByVal hdc As Integer) As Integer
    ''' <summary>
    ''' GetDeviceCaps index for logical pixels per inch along the screen height.
    ''' </summary>
    Public Const LOGPIXELSY As Short = 90
    ''' <summary>
    ''' Current anchor size choice (ANCHORSIZE_LARGE or ANCHORSIZE_SMALL), set by SetAnchorSize and
    ''' read through GetAnchorSize. Its initial value 0 equals ANCHORSIZE_LARGE. The anchor routines
    ''' declare a local with the same name, which hides this field inside them.
    ''' </summary>
    Private nAnchorSize As Short
    Public Const ANCHORSIZE_LARGE As Short = 0
    Public Const ANCHORSIZE_SMALL As Short = 1
    '--Sticky Notes
    Private Const strRegStickyNoteKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\StickyNotes"
    ''' <summary>
    ''' Value names under the sticky-note preference key; the text-note key below uses the same
    ''' names, so the two kinds of note are told apart only by the key.
    ''' </summary>
    Private Const strRegStickyNoteKeyValueFont As String = "FontName"
    Private Const strRegStickyNoteKeyValueSize As String = "FontSize"
    Private Const strRegStickyNoteKeyValueBold As String = "FontBold"
    Private Const strRegStickyNoteKeyValueItalic As String = "FontItalic"
    Private Const strRegStickyNoteKeyValueFore As String = "TextColor"
    Private Const strRegStickyNoteKeyValueBack As String = "BackgroundColor"
    Private Const strRegStickyNoteKeyValueOrder As String = "ReadingOrder"
    Private Const strRegStickyNoteKeyValueInitWidth As String = "InitialWidth"
    ''' <summary>
    ''' Value name read by GetJPEGQuality from the installed-settings key of the common settings
    ''' file, defaulting to 75.
    ''' </summary>
    Private Const strRegInstallKeyValueJPEGQuality As String = "ColorImageQuality"
    '--Text Notes
    Private Const strRegTextNoteKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\TextNotes"
    Private Const strRegTextNoteKeyValueFont As String = "FontName"
    Private Const strRegTextNoteKeyValueSize As String = "FontSize"
    Private Const strRegTextNoteKeyValueBold As String = "FontBold"
    Private Const strRegTextNoteKeyValueItalic As String = "FontItalic"
    Private Const strRegTextNoteKeyValueFore As String = "TextColor"
    Private Const strRegTextNoteKeyValueOrder As String = "ReadingOrder"
    Private Const strRegTextNoteKeyValueInitWidth As String = "InitialWidth"

    'LOCAL SETTINGS
    Private sStickyAnnFontName As String
    ''' <summary>
    ''' In-memory note defaults: LoadNoteOptionsFromUserPrefs fills them from the preference file,
    ''' the Set functions below change them, and SaveNoteOptionsToUserPrefs writes them back, so a
    ''' setter alone persists nothing.
    ''' </summary>
    Private nStickyAnnFontSize As Short
    Private bStickyAnnFontBold As Boolean
    Private bStickyAnnFontItalic As Boolean
    Private oStickyAnnForeColor As Short
    Private oStickyAnnBackColor As Short
    Private sStickyAnnReadingOrder As String
    ''' <summary>
    ''' Public so other code can read the initial sticky note width directly; it becomes 600 when no
    ''' preference value is stored.
    ''' </summary>
    Public nStickyAnnInitialWidth As Short

    Private sTextAnnFontName As String
    Private nTextAnnFontSize As Short
    Private bTextAnnFontBold As Boolean
    Private bTextAnnFontItalic As Boolean
    Private oTextAnnForeColor As Short
    Private oTextAnnBackColor As Short
    Private sTextAnnReadingOrder As String
    Public nTextAnnInitialWidth As Short

    ''' <summary>
    ''' Print job state shared by ImgControlPrintCommand, ImgControlPrintNextCopy,
    ''' ImagePrintPageHandler and ImageEndPrintHandler. It describes one job at a time, so starting
    ''' a second job overwrites the first one's fields.
    ''' </summary>
    Private ImgPrintDocTag As Short
    Private ImgPrintBWOnly As Boolean
    Private ImgPrintSizeToPaper As Boolean
    ''' <summary>
    ''' Page range of the job: ImgPrintNextPage restarts at ImgPrintFirstPage for each document
    ''' copy, and the page handler stops once it passes ImgPrintLastPage.
    ''' </summary>
    Private ImgPrintFirstPage As Integer
    Private ImgPrintNextPage As Integer
    Private ImgPrintLastPage As Integer
    ''' <summary>
    ''' Set when the page handler released the document's loaded OCR page to load a printed page's
    ''' OCR data, so ImageEndPrintHandler knows to reload the current page's OCR data afterwards.
    ''' </summary>
    Private ImgPrintRestoreOCRPage As Boolean
    ''' <summary>
    ''' Copies split by collation: ImgPrintDocCopies repeats the whole page range through
    ''' ImageEndPrintHandler, while ImgPrintPageCopies is the render count per page inside
    ''' ImgControlRenderToPrinter; ImgControlPrintCommand sets one of the two to 1.
    ''' </summary>
    Private ImgPrintDocCopies As Short
    Private ImgPrintPageCopies As Short
    Private ImgPrintNextDocCopy As Short

    ''' <summary>
    ''' Fallback values when a note preference is missing. DEF_EDIT_ANN_SIZE also sizes anchor
    ''' labels: 12 points for large anchors, half that (6) for small ones.
    ''' </summary>
    Private Const DEF_EDIT_ANN_FONT As String = "Times New Roman"
    Private Const DEF_EDIT_ANN_SIZE As Short = 12
    Private Const DEF_EDIT_ANN_BOLD As Boolean = True
    Private Const DEF_EDIT_ANN_ITALIC As Boolean = False
    Private Const DEF_EDIT_ANN_BACK As Short = 14
    Private Const DEF_STICKY_ANN_FORE As Short = 0
    Public Const DEF_STICKY_ANN_READING_ORDER As String = strReadingOrderAfterSecondary
    Private Const DEF_STICKY_ANN_INIT_WIDTH As Short = 600
    Private Const DEF_TEXT_ANN_FORE As Short = 9
    Public Const DEF_TEXT_ANN_READING_ORDER As String = strReadingOrderInPlace
    Private Const DEF_TEXT_ANN_INIT_WIDTH As Short = -600
    ''' <summary>
    ''' Shared error pattern of the wrappers below: on failure the handler asserts and Resume Next
    ''' continues after the failing line, so a getter returns its type's default (0 here) and a
    ''' setter leaves the control unchanged instead of raising to the caller.
    ''' </summary>
    Public Function GetImageControlHeight(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        GetImageControlHeight = ImgControl.Height

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlHeight")
        Resume Next

    End Function
    Public Sub SetImageControlHeight(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nHeight As Integer)


        On Error GoTo ErrProc

        ImgControl.Height = nHeight

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlHeight")
        Resume Next

    End Sub
    Public Function GetImageControlWidth(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        GetImageControlWidth = ImgControl.Width

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlWidth")
        Resume Next

    End Function
    Public Sub SetImageControlWidth(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nWidth As Integer)

        On Error GoTo ErrProc

        ImgControl.Width = nWidth

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlWidth")
        Resume Next

    End Sub
    Public Function GetImageControlTop(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        GetImageControlTop = ImgControl.Top

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlTop")
        Resume Next

    End Function
    Public Sub SetImageControlTop(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nTop As Integer)

        On Error GoTo ErrProc

        ImgControl.Top = nTop

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlTop")
        Resume Next

    End Sub
    Public Function GetImageControlLeft(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        GetImageControlLeft = ImgControl.Left

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlLeft")
        Resume Next

    End Function
    Public Sub SetImageControlLeft(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nLeft As Integer)


        On Error GoTo ErrProc

        ImgControl.Left = nLeft

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlLeft")
        Resume Next

    End Sub
    ''' <summary>
    ''' Empties the control's picture. Loaders call it before loading so a missing file leaves an
    ''' empty control rather than the previous page, and the color routines call it on the
    ''' background control to release the staged picture.
    ''' </summary>
    Public Sub ClearImageControl(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl)


        On Error GoTo ErrProc

        ImgControl.Clear()

        Exit Sub
ErrProc:
        OCR.Assert(False, "ClearImageControl")
        Resume Next

    End Sub
    ''' <summary>
    ''' Image extent from the control's Ctlheight, as opposed to the window Height above; scaling,
    ''' scrolling, fitting and thumbnails treat it as the unzoomed picture height in image pixels.
    ''' </summary>
    Public Function ImageHeight(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        ImageHeight = ImgControl.Ctlheight

        Exit Function
ErrProc:
        OCR.Assert(False, "ImageHeight")
        Resume Next

    End Function
    Public Function ImageWidth(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer


        On Error GoTo ErrProc

        ImageWidth = ImgControl.Ctlwidth

        Exit Function
ErrProc:
        OCR.Assert(False, "ImageWidth")
        Resume Next

    End Function

    ''' <summary>
    ''' Image height after zoom: ImageHeight times the global gZoomFactor, e.g. 3300 pixels at zoom
    ''' 0.5 give 1650. The factor is whatever ImgControlSetZoom or ImgControlFitToCommand stored
    ''' last, not a per-document value.
    ''' </summary>
    Public Function ScaledImageHeight(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        On Error GoTo ErrProc

        ScaledImageHeight = ImageHeight(ImgControl) * gZoomFactor

        Exit Function
ErrProc:
        OCR.Assert(False, "ImageHeight")
        Resume Next

    End Function

    Public Function ScaledImageWidth(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        On Error GoTo ErrProc

        ScaledImageWidth = ImageWidth(ImgControl) * gZoomFactor

        Exit Function
ErrProc:
        OCR.Assert(False, "ImageWidth")
        Resume Next

    End Function


    ''' <summary>
    ''' Reports whether the image control fills the document window. The document must not be
    ''' unloading, TextBox1, TextBox2 and noteTextBox must be hidden, and the control must be
    ''' visible, at top 0, and exactly as tall and wide as the client area. A DocTag of 0 or less
    ''' gives False; Left is not checked.
    ''' </summary>
    Public Function ImageControlIsFullSize(ByVal DocTag As Short) As Boolean
        ImageControlIsFullSize = False
        If DocTag > 0 Then
            With Document(DocTag)
                If .IsUnloading Then Exit Function
                If .TextBox1.Visible Then Exit Function
                If .TextBox2.Visible Then Exit Function
                If .noteTextBox.Visible Then Exit Function
                ' Client size narrowed to Short for the comparison below; the control's Height and
                ' Width must equal these exactly.
                Dim h As Short = .ClientRectangle.Height
                Dim w As Short = .ClientRectangle.Width
                With .ImageControl
                    If Not .Visible Then Exit Function
                    If .Top <> 0 Then Exit Function
                    If .Height <> h Then Exit Function
                    If .Width <> w Then Exit Function
                End With
                ImageControlIsFullSize = True
            End With
        End If
    End Function


    Public Function GetImageControlVisible(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Boolean


        On Error GoTo ErrProc

        GetImageControlVisible = ImgControl.Visible

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlVisible")
        Resume Next

    End Function
    ''' <summary>
    ''' Takes a document tag rather than a control, so it can refuse tags of 0 or less and documents
    ''' that are unloading before touching the control.
    ''' </summary>
    Public Sub SetImageControlVisible(ByVal DocTag As Short, ByVal bVisible As Boolean)


        On Error GoTo ErrProc

        If Not DocTag > 0 Then Exit Sub
        If Document(DocTag).IsUnloading Then Exit Sub
        With Document(DocTag).ImageControl
            .Visible = bVisible
        End With

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlVisible")
        Resume Next

    End Sub
    ''' <summary>
    ''' Focus failures jump to the label at the end and are dropped without an assert, unlike the
    ''' other wrappers.
    ''' </summary>
    Public Sub ImgControlSetFocus(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl)

        On Error GoTo ControlFocusErr

        ImgControl.Focus()
ControlFocusErr:

    End Sub
    ''' <summary>
    ''' Pins the control to the window's top-left corner and sizes it; the Single sizes are
    ''' converted to the control's integer properties on assignment.
    ''' </summary>
    Public Sub ImgControlResize(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nWidth As Single, ByVal nHeight As Single)

        On Error GoTo ErrProc

        With ImgControl
            .Top = 0
            .Left = 0
            .Width = nWidth
            .Height = nHeight
        End With

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlResize")
        Resume Next

    End Sub

    ''' <summary>
    ''' Creates a visible highlight annotation over a box given by any two opposite corners. Corners
    ''' are swapped into order first, e.g. (300,200)-(100,50) becomes left 100, top 50, right 300,
    ''' bottom 200, before Move.
    ''' </summary>
    Public Function ImgControlAddRect(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal oleColor As Integer, ByVal bBorder As Boolean, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nRight As Integer, ByVal nBottom As Integer) As ACCESSIBLEIMAGELib.annotation

        Dim nSwap As Integer
        Dim Ann As ACCESSIBLEIMAGELib.annotation

        On Error GoTo ErrProc

        If nLeft > nRight Then
            nSwap = nLeft
            nLeft = nRight
            nRight = nSwap
        End If
        If nTop > nBottom Then
            nSwap = nTop
            nTop = nBottom
            nBottom = nSwap
        End If

        Ann = ImgControl.CreateHighlightAnnotation(oleColor, bBorder)
        With Ann
            .Move(nLeft, nTop, nRight, nBottom)
            .Show(True)
        End With

        ImgControlAddRect = Ann
        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlAddRect")
        Resume Next

    End Function
    ''' <summary>
    ''' Same corner ordering as ImgControlAddRect, but the shape is a rectangle annotation with its
    ''' Rounding property set to -1 and the color in ForeColor, with no border flag.
    ''' </summary>
    Public Function ImgControlAddEllipse(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal oleColor As Integer, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nRight As Integer, ByVal nBottom As Integer) As ACCESSIBLEIMAGELib.annotation

        Dim nSwap As Integer
        Dim Ann As ACCESSIBLEIMAGELib.annotation

        On Error GoTo ErrProc

        If nLeft > nRight Then
            nSwap = nLeft
            nLeft = nRight
            nRight = nSwap
        End If
        If nTop > nBottom Then
            nSwap = nTop
            nTop = nBottom
            nBottom = nSwap
        End If

        Ann = ImgControl.CreateRectangleAnnotation()
        With Ann
            .SetProperty("Rounding", -1)
            .ForeColor = oleColor
            .Move(nLeft, nTop, nRight, nBottom)
            .Show(True)
        End With

        ImgControlAddEllipse = Ann
        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlAddEllipse")
        Resume Next

    End Function
    ''' <summary>
    ''' Draws a filled bar across the middle of the box instead of covering it: the top moves down
    ''' by 5/11 of the box height and the bar is height/11 tall, at least 1. Example: top 100,
    ''' bottom 210 gives height 110, bar top 150 and bottom 160; a box 5 high at top 100 gives 102
    ''' to 103.
    ''' </summary>
    Public Function ImgControlAddCrossOut(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal oleColor As Integer, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nRight As Integer, ByVal nBottom As Integer) As ACCESSIBLEIMAGELib.annotation

        Dim nSwap As Integer
        Dim nHeight As Integer
        Dim Ann As ACCESSIBLEIMAGELib.annotation

        On Error GoTo ErrProc

        If nLeft > nRight Then
            nSwap = nLeft
            nLeft = nRight
            nRight = nSwap
        End If
        If nTop > nBottom Then
            nSwap = nTop
            nTop = nBottom
            nBottom = nSwap
        End If

        nHeight = nBottom - nTop

        nTop = CInt(nTop + (5 * nHeight / 11))
        nBottom = CInt(nTop + Math.Max(1, nHeight / 11))

        Ann = ImgControl.CreateFillRectAnnotation()
        With Ann
            .ForeColor = oleColor
            .Move(nLeft, nTop, nRight, nBottom)
            .Show(True)
        End With

        Return Ann
        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlAddEllipse")
        Resume Next

    End Function
    ''' <summary>
    ''' Loads one page of an image file into the control. The file must exist and be longer than
    ''' zero bytes, otherwise nothing is loaded and no error is raised. nPage is 1-based for callers
    ''' while the control's page index is 0-based, hence nPage - 1.
    ''' </summary>
    Public Function ImgControlLoadFile(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal sFileName As String, ByRef nPage As Short) As Short
        Dim fi As System.IO.FileInfo

        On Error GoTo ErrProc

        If FileExists(sFileName) Then
            fi = New System.IO.FileInfo(sFileName)
            If fi.Length > 0 Then
                ImgControl.SetPictureFromFilePage(sFileName, (nPage - 1))
            End If
        End If

        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlLoadFile")
        Resume Next

    End Function
    ''' <summary>
    ''' Writes the control's current picture to a TIFF file; the color routines use it to produce
    ''' temporary files for GDI+ processing.
    ''' </summary>
    Public Sub ImgControlSaveFile(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal sFileName As String)


        On Error GoTo ErrProc

        ImgControl.SaveToTIFF(sFileName)

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlSaveFile")
        Resume Next

    End Sub

    ''' <summary>
    ''' Resume Next makes a failing read return 0; ImgControlOpenTiffFile treats 0 as a file without
    ''' resolution and sets 300.
    ''' </summary>
    Public Function GetImageDPI(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        'DPI = Native resolution of the bitmap before zoom or display scale factors have been applied

        On Error Resume Next
        GetImageDPI = ImgControl.PictureOriginalDPI

    End Function

    ''' <summary>
    ''' Writes the resolution only when it differs from the current one and ignores failures. The
    ''' value feeds GetViewportHeight and GetViewportWidth, so changing it changes how far a page
    ''' scroll moves and how fitting computes zoom.
    ''' </summary>
    Public Sub SetImageDPI(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal xRes As Integer)

        On Error Resume Next
        If xRes <> ImgControl.PictureOriginalDPI Then
            ImgControl.PictureOriginalDPI = xRes
        End If

    End Sub

    Public Function GetImageQuality(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Short


        On Error GoTo ErrProc

        GetImageQuality = ImgControl.ImageQuality

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageQuality")
        Resume Next

    End Function

    Public Sub SetImageQuality(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nImageQuality As Short)


        On Error GoTo ErrProc

        ImgControl.ImageQuality = nImageQuality

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageQuality")
        Resume Next

    End Sub
    Public Function FileBitsPerPixel(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Short


        On Error GoTo ErrProc

        FileBitsPerPixel = ImgControl.GetImageBitsPerPixel()

        Exit Function
ErrProc:
        OCR.Assert(False, "FileBitsPerPixel")
        Resume Next

    End Function
    ''' <summary>
    ''' Takes the raw control type rather than the AxHost wrapper and sets Bitmap through a
    ''' late-bound call, which Option Strict Off permits.
    ''' </summary>
    Public Sub SetBitmap(ByVal ImgControl As ACCESSIBLEIMAGELib.AccessibleImageCtrl, ByVal oleBitmap As Integer)


        On Error GoTo ErrProc

        CObj(ImgControl).Bitmap = oleBitmap

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetBitmap")
        Resume Next

    End Sub
    ''' <summary>
    ''' Draws the page's annotations for printing, then renders the print control into the rectangle
    ''' (left, top, left + width, top + height) of the printer DC nCopies times. Per pass the render
    ''' path is chosen: the memory-DC preference forces RenderViaMemDCEx, otherwise the control's
    ''' UseMemDCForRendering decides for the selected printer, and plain Render is the fallback.
    ''' </summary>
    Private Sub ImgControlRenderToPrinter(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal dcPrinter As IntPtr, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bContainsColor As Boolean, ByVal bPrintColor As Boolean, ByVal bForceBW As Boolean, ByRef nCopies As Short)

        Dim nCurCopy As Short
        Dim bDrew As Boolean

        On Error GoTo ErrProc

        bDrew = DrawAnnotationsForPrinting(DocTag, bContainsColor, bPrintColor, bForceBW)
        With ImgControl
            For nCurCopy = 1 To nCopies
                ' The preference is re-read from the common settings file on each pass.
                If GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValueMemRender, "", gCommonSettingsFile) = "True" Then
                    .RenderViaMemDCEx(dcPrinter.ToInt32, nLeft, nTop, nLeft + nWidth, nTop + nHeight, frmPrintOptions.PrintDocument.PrinterSettings.PrinterName)
                Else
                    If .UseMemDCForRendering(frmPrintOptions.PrintDocument.PrinterSettings.PrinterName) Then
                        .RenderViaMemDCEx(dcPrinter.ToInt32, nLeft, nTop, nLeft + nWidth, nTop + nHeight, frmPrintOptions.PrintDocument.PrinterSettings.PrinterName)
                    Else
                        .Render(dcPrinter.ToInt32, nLeft, nTop, nLeft + nWidth, nTop + nHeight)
                    End If
                End If
            Next
        End With

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlRenderToPrinter")
        Resume Next

    End Sub
    Public Sub ImgControlTrimImage(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nLeft As Integer, ByRef nTop As Integer, ByRef nWidth As Integer, ByRef nHeight As Integer)

        On Error GoTo ErrProc

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlTrimImage")
        Resume Next

    End Sub
    ''' <summary>
    ''' Rotates by the given angle; ImgControlRotateCommand and ImgControlRotateColor call it after
    ''' setting gRotateDone.
    ''' </summary>
    Public Sub ImgControlRotate(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nAngle As Integer)

        On Error GoTo ErrProc

        ImgControl.Rotate(nAngle)

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlRotate")
        Resume Next

    End Sub


    ''' <summary>
    ''' Creates a square anchor annotation at a point. The side comes from
    ''' GetFootnoteAnchorDimension; small anchors extend right and down from the point, large ones
    ''' are shifted back by half a side so the point is their centre. Example: side 64 at (500,400)
    ''' with large anchors gives left 468, top 368, right 532, bottom 432.
    ''' </summary>
    Public Function ImgControlCreateAnchor(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nAnnType As Short, ByVal AnnLeft As Integer, ByVal AnnTop As Integer, Optional ByVal DispStr As String = "") As ACCESSIBLEIMAGELib.annotation

        Dim Ann As ACCESSIBLEIMAGELib.annotation
        Dim nAnchorSize As Short
        Dim nAnchorOrder As Short
        Dim AnnRight As Integer
        Dim AnnBottom As Integer
        Dim bUseLargeAnchors As Boolean

        Dim AnchorImage As System.Drawing.Image = Nothing
        On Error GoTo ErrProc

        ' Only SOUND and BOOKMARK pick a stamp image; for other types AnchorImage stays Nothing.
        bUseLargeAnchors = GetAnchorSize() = ANCHORSIZE_LARGE

        Select Case nAnnType
            Case ANNOBJ_TYPE_SOUND
                If bUseLargeAnchors Then
                    AnchorImage = frmInvisibleControls.LargeAnchors.Images("ModUISound.png")
                Else
                    AnchorImage = frmInvisibleControls.SmallAnchors.Images("ModUISound.png")
                End If
            Case ANNOBJ_TYPE_BOOKMARK
                If bUseLargeAnchors Then
                    AnchorImage = frmInvisibleControls.LargeAnchors.Images("ModUIBookmark.png")
                Else
                    AnchorImage = frmInvisibleControls.SmallAnchors.Images("ModUIBookmark.png")
                End If
        End Select

        ' Both dimensions come from one value, so anchors are square.
        nAnchorOrder = GetFootnoteAnchorDimension(DocTag)
        nAnchorSize = nAnchorOrder

        AnnRight = AnnLeft + nAnchorSize
        AnnBottom = AnnTop + nAnchorOrder

        'LINE UP THE MIDDLE OF THE ANCHOR
        If bUseLargeAnchors Then
            AnnTop = CInt(AnnTop - (nAnchorOrder / 2))
            AnnLeft = CInt(AnnLeft - (nAnchorSize / 2))
            AnnBottom = CInt(AnnBottom - (nAnchorOrder / 2))
            AnnRight = CInt(AnnRight - (nAnchorSize / 2))
        End If

        ' Note anchors are transparent bordered labels showing DispStr in black, 12-point bold for
        ' large anchors and 6-point for small ones (DEF_EDIT_ANN_SIZE / 2).
        If nAnnType = ANNOBJ_TYPE_NOTE Then 'NOTE

            Ann = ImgControl.CreateLabelAnnotation(False)
            If bUseLargeAnchors Then
                Ann.Font.Size = DEF_EDIT_ANN_SIZE
            Else
                Ann.Font.Size = DEF_EDIT_ANN_SIZE / 2
            End If
            Ann.Font.Bold = DEF_EDIT_ANN_BOLD
            Ann.ForeColor = RGB(0, 0, 0)
            Ann.SetProperty("Transparent", True)
            Ann.SetProperty("Border", True)
            Ann.SetProperty("Draggable", False)
            Ann.Text = DispStr

        ElseIf nAnnType = OLDVBHOURGLASS Then 'CW CHAPTER JUMP NUMBER
            Ann = ImgControl.CreateLabelAnnotation(False)
            If bUseLargeAnchors Then
                If DispStr = "@" Then
                    Ann.Font.Size = 10
                Else
                    Ann.Font.Size = DEF_EDIT_ANN_SIZE
                End If
            Else
                Ann.Font.Size = DEF_EDIT_ANN_SIZE / 2
            End If
            Ann.Font.Bold = DEF_EDIT_ANN_BOLD
            SetEditAnnBackColor(Ann, GetColor(5))
            SetEditAnnForeColor(Ann, GetColor(OLDVBSIZEALL))
            Ann.SetProperty("Border", False)
            Ann.SetProperty("Transparent", False)
            Ann.SetProperty("Draggable", False)
            Ann.Text = DispStr
        Else
            ' Remaining types, including SOUND and BOOKMARK, become stamp annotations using the
            ' image chosen above.
            Ann = ImgControl.CreateStampAnnotation(AnchorImage)
        End If

        ' Move takes left, top, right, bottom in image coordinates, as computed above.
        Ann.Move(AnnLeft, AnnTop, AnnRight, AnnBottom)
        Ann.Show(True)

        Return Ann
        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlCreateAnchor")
        Resume Next

    End Function
    ''' <summary>
    ''' Overload for a rectangle: draws an underlined rectangle annotation over the given bounds;
    ''' DocTag and nAnnType do not affect the result.
    ''' </summary>
    Public Function ImgControlCreateAnchor(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nAnnType As Short, ByVal AnnLeft As Integer, ByVal AnnTop As Integer, ByVal AnnRight As Integer, ByVal AnnBottom As Integer) As ACCESSIBLEIMAGELib.annotation

        Dim Ann As ACCESSIBLEIMAGELib.annotation

        On Error GoTo ErrProc

        Ann = ImgControl.CreateRectangleAnnotation()
        Ann.SetProperty("Underline", True)

        Ann.Move(AnnLeft, AnnTop, AnnRight, AnnBottom)
        Ann.Show(True)

        Return Ann

        Exit Function
ErrProc:
        OCR.Assert(False, "ImgControlCreateAnchor")
        Resume Next

    End Function


    ''' <summary>
    ''' Side length of an anchor in image pixels: 32, doubled to 64 for large anchors, then halved
    ''' when the current page carries color and GetHighResColor reports it is not shown at high
    ''' resolution, matching the half-size pixel grid of 150 DPI color display. Example: large
    ''' anchors on such a color page give 64 / 2 = 32.
    ''' </summary>
    Public Function GetFootnoteAnchorDimension(ByVal DocTag As Short) As Short

        'CONTAINS A DUPLICATE OF TEXTBOXGETFOOTNOTEANCHORDIMENSION()
        On Error GoTo ErrProc

        Dim bUseLargeAnchors As Boolean
        bUseLargeAnchors = GetAnchorSize() = ANCHORSIZE_LARGE

        ' Late-bound page object; page members are reached through Object here and in the color
        ' helpers.
        Dim Page
        GetFootnoteAnchorDimension = 32
        If bUseLargeAnchors Then
            GetFootnoteAnchorDimension = GetFootnoteAnchorDimension * 2
        End If
        ' A DocTag of 0 or less skips the color check and keeps the 32 or 64 result.
        If DocTag > 0 Then
            Page = Document(DocTag).CurrentPage
            If Page IsNot Nothing Then
                If PageContainsColorInfo(Page) Then
                    If Not GetHighResColor(Page, False) Then
                        GetFootnoteAnchorDimension /= 2
                    End If
                End If
            End If
            Page = Nothing
        End If

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetFootnoteAnchorDimension()")
        Resume Next
    End Function

    ''' <summary>
    ''' Removes an anchor annotation from the control; Nothing is ignored. The caller's reference is
    ''' left as it was, so the caller clears its own copy.
    ''' </summary>
    Public Sub ImgControlDeleteAnchor(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByRef objAnchor As ACCESSIBLEIMAGELib.annotation)


        On Error GoTo ErrProc

        If objAnchor Is Nothing Then Exit Sub

        ImgControl.DeleteAnnotation(objAnchor)

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlDeleteAnchor")
        Resume Next

    End Sub

    ''' <summary>
    ''' Applies a zoom factor (1.0 is 100 percent) to a document after clamping it to 0.25..20,
    ''' showing a message when it had to clamp; e.g. 25.0 becomes 20 and 0.2 becomes 0.25. Reading
    ''' aloud is stopped first when boolFileBeingRead is set, and nothing is applied when the
    ''' document's image control is hidden.
    ''' </summary>
    Public Sub ImgControlChangeZoomCommand(ByVal NewZoom As Double, ByVal DocIndex As Short)

        Dim msg As String
        Dim MsgBoxIcon As Integer

        ' gReadDocTag is set before the visibility check, so it changes even when the call returns
        ' without zooming.
        gReadDocTag = DocIndex

        If boolFileBeingRead Then
            StopReadingCommand()
        End If

        With Document(DocIndex)
            If Not GetImageControlVisible(.ImageControl) Then Exit Sub
        End With

        ' The limits are checked in percent: factor times 100 against 2000 and 25.
        If NewZoom * 100 > 2000 Then
            msg = LocaleModule.GetMsg(8852) & CStr(2000) & LocaleModule.GetMsg(8841) & CStr(2000) & "%."    '"Zoom is limited to " & 2000 & " percent." 'If the maximum zoom is changed, also change it in register.AddZoom
            MsgBoxIcon = MB_ICONINFORMATION
            msgRet = DALNELIOBox(msg, "", MB_OK, MsgBoxIcon, False)
            NewZoom = 20
        End If
        If NewZoom * 100 < 25 Then
            msg = LocaleModule.GetMsg(8853) & CStr(25) & LocaleModule.GetMsg(8841) & CStr(25) & "%."   '"Zoom is limited to 25 percent."
            MsgBoxIcon = MB_ICONINFORMATION
            msgRet = DALNELIOBox(msg, "", MB_OK, MsgBoxIcon, False)
            NewZoom = 0.25
        End If

        ' ImgControlSetZoom stores the factor globally and on the document; UpdateZoomDisplay then
        ' refreshes the displayed value.
        ImgControlSetZoom(DocIndex, NewZoom)

        UpdateZoomDisplay(DocIndex)
    End Sub

    ''' <summary>
    ''' Sets the zoom so the image fills 96 percent of the viewport along one axis; the viewport is
    ''' in image pixels (control size times image DPI / 75). Example: a 600-unit-high control on a
    ''' 300 DPI image gives 2400, so 2304 usable, and a 3300-pixel page gets zoom 2304 / 3300 =
    ''' 0.698. The result is then held within 0.25..5.
    ''' </summary>
    Public Sub ImgControlFitToCommand(ByVal bToHeight As Boolean, ByVal DocIndex As Short)

        On Error GoTo ErrProc

        Dim ProperWidth As Integer
        Dim ProperHeight As Integer
        Dim DocWindow As Integer

        With Document(DocIndex)
            ProperHeight = 0.96 * GetViewportHeight(.ImageControl)
            ProperWidth = 0.96 * GetViewportWidth(.ImageControl)

            ' Starts at 1 so an image with zero height or width ends at 100 percent instead of
            ' dividing by zero.
            gZoomFactor = 1

            If bToHeight Then
                DocWindow = ImageHeight(.ImageControl)
                If DocWindow > 0 Then
                    gZoomFactor = ProperHeight / DocWindow
                End If
            Else
                DocWindow = ImageWidth(.ImageControl)
                If DocWindow > 0 Then
                    gZoomFactor = ProperWidth / DocWindow
                End If
            End If
        End With

        ' The fit range of 25 to 500 percent is narrower than the 2000 percent allowed for manual
        ' zoom.
        If CInt(gZoomFactor * 100) < 25 Then
            gZoomFactor = 0.25
        ElseIf CInt(gZoomFactor * 100) > 500 Then
            gZoomFactor = 5
        End If

        ImgControlSetZoom(DocIndex, gZoomFactor)
        UpdateZoomDisplay(DocIndex)

        Exit Sub
ErrProc:
        OCR.Assert(False, "ImgControlFitToCommand")
        Resume Next

    End Sub


    ''' <summary>
    ''' Shows a color page in the document's image control. The page's black-and-white text picture
    ''' is first staged in the hidden background control, from CPC data or a temporary picture file;
    ''' then the display control is cleared, the page's color JPEG is decoded into it by
    ''' ColorProcessorDecompressImage, the document's color flags and DPI are set, the staging
    ''' control is cleared, and the default fit or current zoom is applied.
    ''' </summary>
    Public Sub ImgControlLoadCompressedColorPicture(ByVal DocIndex As Short, ByRef LoadPage As Object, ByRef OcrPage As OCRINTERFACELib.PAGE, ByVal UseDefaultFit As Boolean)

        Dim nWid As Integer
        Dim nHig As Integer
        Dim ProperPicture As Boolean
        Dim strPictureFile As String

        On Error GoTo LoadPictureErr

        'Color Picture - ImageControl handles the 300 DPI JPEG color portion of the picture
        If LoadPage.TextPictureIsCPC Then
            ' A CPC decode failure is tolerated when the page has a color JPEG, since the decode
            ' step below works from the JPEG; without one the load is abandoned.
            If Not InternalLoadCPCPicture(LoadPage, frmInvisibleControls.BackgroundImageControl) Then
                If Not LoadPage.ContainsColorJPEG Then
                    GoTo LoadPictureErr
                End If
            End If
        Else
            ' CopyTextPictureFromPage yields a temporary file that is deleted whether or not
            ' loading succeeds.
            strPictureFile = LoadPage.CopyTextPictureFromPage  'files experiencing problems are NOT TIFF, AND NOT CPC
            If Not BkgdImgControlOpenFileCommand(strPictureFile) Then
                SafeKill(strPictureFile)
                GoTo LoadPictureErr
            Else
                SafeKill(strPictureFile)
            End If
        End If

        ' Existing annotations and the picture are removed from the display control before the
        ' color image replaces them.
        Document(DocIndex).ImageControlRemoveAllAnnotations()

        ' CheckMemory receives a step marker between the stages of the load.
        Dim lStep As Short = 7000
        CheckMemory(lStep)

        ClearImageControl(Document(DocIndex).ImageControl)

        lStep = 7010
        CheckMemory(lStep)

        nWid = ImageWidth(frmInvisibleControls.BackgroundImageControl)
        nHig = ImageHeight(frmInvisibleControls.BackgroundImageControl)
        ' An empty staged picture is accepted when a color JPEG exists, after telling the user
        ' with a message; without a JPEG the load is abandoned.
        If nWid <= 0 Or nHig <= 0 Then
            If LoadPage.ContainsColorJPEG Then
                Dim msg, title As String
                Dim nStyle As Integer
                lStep = 8862 '"TOTAL MEMORY ERROR INCOMPLETE COLOR IMAGE - Please close the document(s) you have open and reopen just this document."
                msg = GetMsg(lStep)
                title = ""
                nStyle = MB_OK + MB_ICONINFORMATION
                DALNELIOBox(msg, title, MB_OK, nStyle, False, 0)
            Else
                GoTo LoadPictureErr
            End If
        End If

        If Not GetHighResColor(Document(DocIndex).CurrentPage, False) Then
            'SAVE THE BANDWIDTH - Load the color as 150 DPI if the setting requests it!
            nWid = (nWid + 1) \ 2
            ' Adding 1 before integer division rounds odd sizes up, e.g. 2551 becomes 1276.
            nHig = (nHig + 1) \ 2
        End If

        lStep = 7020
        CheckMemory(lStep)

        ' Decodes the page's JPEG into the display control; its True or False result decides the
        ' flags below.
        ProperPicture = ColorProcessorDecompressImage(Document(DocIndex).ImageControl, frmInvisibleControls.BackgroundImageControl, OcrPage, LoadPage, DocIndex)

        lStep = 7050
        CheckMemory(lStep)

        With Document(DocIndex)
            ' bDisplayingColor and bDisplaying150DPIColor tell SetRectColor whether to edit the
            ' color copy and whether to double selection coordinates. A failed decode is treated
            ' as a 300 DPI black-and-white display.
            If Not ProperPicture Then
                .bDisplayingColor = False
                .bDisplaying150DPIColor = False
                SetImageDPI(.ImageControl, 300)
            Else

                .bDisplayingColor = True
                ' For a page that carries a color JPEG, GetHighResColor returns False, so such
                ' pages are shown at 150 DPI.
                .bDisplaying150DPIColor = Not GetHighResColor(.CurrentPage, False)

                If .bDisplaying150DPIColor Then
                    SetImageDPI(.ImageControl, 150)
                Else
                    SetImageDPI(.ImageControl, 300)
                End If

            End If
        End With

        lStep = 7060
        CheckMemory(lStep)

        ' Releases the staged black-and-white picture now that the display control holds the color
        ' image.
        ClearImageControl(frmInvisibleControls.BackgroundImageControl)

        lStep = 7070
        CheckMemory(lStep)

        On Error GoTo LoadPictureErr

        ' Default fit applies only when the caller asks for it and no rotation has happened
        ' (gRotateDone); otherwise the current global zoom is reapplied to the new picture.
        If UseDefaultFit And Not gRotateDone Then
            DoDefaultFit(gDefaultFit, False, DocIndex)
        Else
            ImgControlChangeZoomCommand(gZoomFactor, DocIndex)
        End If

        Exit Sub
LoadPictureErr:

        OCR.Assert(False, "ImgControlLoadCompressedColorPicture error: " & CStr(LoadCPCErr))

    End Sub

    ''' <summary>
    ''' Print-side version of the color load: stages the page's text picture in the background
    ''' control, decodes its JPEG into the document's print control, and sets that control to 300 or
    ''' 150 DPI by the print-resolution preference. Returns True on success; failures reach the
    ''' label and return False after restoring the cursor.
    ''' </summary>
    Private Function PrintImgControlLoadCompressedColorPicture(ByVal DocTag As Short, ByRef LoadPage As Object, ByRef OcrPage As OCRINTERFACELib.PAGE) As Boolean

        Dim nWid As Integer
        Dim nHig As Integer
        Dim strPictureFile As String

        'Color Picture - ImageControl handles the 300 DPI JPEG color portion of the picture
        On Error GoTo LoadPictureErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        If LoadPage.TextPictureIsCPC Then
            If Not InternalLoadCPCPicture(LoadPage, frmInvisibleControls.BackgroundImageControl) Then
                If Not LoadPage.ContainsColorJPEG Then
                    GoTo LoadPictureErr
                End If
            End If
        Else
            strPictureFile = LoadPage.CopyTextPictureFromPage  'files experiencing problems are NOT TIFF, AND NOT CPC
            If Not BkgdImgControlOpenFileCommand(strPictureFile) Then
                SafeKill(strPictureFile)
                GoTo LoadPictureErr
            Else
                SafeKill(strPictureFile)
            End If
        End If

        ' Only the print control is cleared here; the display control and its annotations are left
        ' as they are, so the on-screen page is unaffected by printing.
        ClearImageControl(Document(DocTag).ImageControlPrint)

        nWid = ImageWidth(frmInvisibleControls.BackgroundImageControl)
        nHig = ImageHeight(frmInvisibleControls.BackgroundImageControl)
        ' Unlike the display path, an empty staged picture with a color JPEG continues without a
        ' message.
        If nWid <= 0 Or nHig <= 0 Then
            If LoadPage.ContainsColorJPEG Then
            Else
                GoTo LoadPictureErr
            End If
        End If

        If Not GetHighResColor(Document(DocTag).CurrentPage, True) Then
            'SAVE THE BANDWIDTH - Load the color as 150 DPI if the setting requests it!
            nWid = (nWid + 1) \ 2
            nHig = (nHig + 1) \ 2
        End If

        ' DPI is set before decoding, using the printing variant of GetHighResColor (True
        ' argument).
        If GetHighResColor(Document(DocTag).CurrentPage, True) Then
            SetImageDPI(Document(DocTag).ImageControlPrint, 300)
        Else
            SetImageDPI(Document(DocTag).ImageControlPrint, 150)
        End If

        ColorProcessorDecompressImage(Document(DocTag).ImageControlPrint, frmInvisibleControls.BackgroundImageControl, OcrPage, LoadPage, DocTag)

        ClearImageControl(frmInvisibleControls.BackgroundImageControl)
        gMDIParent.Cursor = Cursors.Default

        Return True
        Exit Function
LoadPictureErr:
        gMDIParent.Cursor = Cursors.Default
        OCR.Assert(False, "PrintImgControlLoadCompressedColorPicture error: " & CStr(LoadCPCErr))
    End Function
    ''' <summary>
    ''' Records a print job in the module's ImgPrint fields. Collation decides how copies are made:
    ''' 3 collated copies give ImgPrintDocCopies 3 and ImgPrintPageCopies 1, so the page range is
    ''' printed three times; uncollated gives 1 and 3, so each page is rendered three times. With
    ''' bSetUpOnly the state is prepared but no print run is started.
    ''' </summary>
    Public Sub ImgControlPrintCommand(ByVal DocTag As Short, ByRef BWOnly As Boolean, ByRef SizeToPaper As Boolean, ByVal BeginPage As Integer, ByVal LastPage As Integer, ByRef nCopies As Short, ByRef bCollate As Boolean, ByRef printDoc As PrintDocument, Optional ByVal bSetUpOnly As Boolean = False)

        ImgPrintDocTag = DocTag
        ImgPrintBWOnly = BWOnly
        ImgPrintSizeToPaper = SizeToPaper
        ImgPrintFirstPage = BeginPage
        ImgPrintLastPage = LastPage
        ' Reset per job; the page handler sets it when it has to release the document's OCR page.
        ImgPrintRestoreOCRPage = False
        If bCollate Then
            ImgPrintDocCopies = nCopies
            ImgPrintPageCopies = 1
        Else
            ImgPrintDocCopies = 1
            ImgPrintPageCopies = nCopies
        End If
        ImgPrintNextDocCopy = 1
        If Not bSetUpOnly Then
            ImgControlPrintNextCopy(printDoc)
        Else
            ImgPrintNextPage = ImgPrintFirstPage
        End If
    End Sub
    ''' <summary>
    ''' Starts one pass over the page range: resets the page cursor, calls CacheHSN(False) on the
    ''' document, copies the display control's image quality to the print control, then calls Print,
    ''' which raises the document's PrintPage events.
    ''' </summary>
    Public Sub ImgControlPrintNextCopy(ByRef printDoc As PrintDocument)
        ImgPrintNextPage = ImgPrintFirstPage
        With Document(ImgPrintDocTag)
            .CacheHSN(False)
            SetImageQuality(.ImageControlPrint, GetImageQuality(.ImageControl))
        End With
        printDoc.Print()
    End Sub
    ''' <summary>
    ''' Opens one page of a TIFF (or, with NotTiff, a BMP) in the document's image control: clears
    ''' annotations and picture, loads the page, optionally warns when the file is not 1 bit per
    ''' pixel, defaults a missing resolution to 300 DPI, marks the document as a picture, sizes its
    ''' controls, then fits or zooms. Returns True on success; error 20016 is shown as a bad TIFF
    ''' message and other errors are asserted, both returning False.
    ''' </summary>
    Public Function ImgControlOpenTiffFile(ByVal OpenFile As String, ByRef UseDefaultFit As Boolean, ByRef DocIndex As Short, ByVal GiveColorWarning As Boolean, Optional ByVal FilePage As Short = 1, Optional ByRef NotTiff As Boolean = False, Optional ByVal bSkipDPICheck As Boolean = False) As Boolean
        Dim ret As Boolean
        Dim FileBitDepth As Short
        Dim FileDPI As Short

        On Error GoTo ControlOpenErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY (GOODNIGHT!!) PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        gReadDocTag = DocIndex

        With Document(DocIndex)
            ' BMP files have a single page, so a FilePage other than 1 triggers an assert.
            If NotTiff Then
                ret = True
                OCR.Assert(FilePage = 1, "ImgControlOpenTiffFile: BMP and page > 1")
            Else
                ret = CType(.DALNELIOFile, FILESYSTEMLib.IKESIFile).TIFFBlackIsZero(OpenFile, FilePage)
            End If
            .ImageControlRemoveAllAnnotations()
            ClearImageControl(.ImageControl)
            ImgControlLoadFile(.ImageControl, OpenFile, FilePage)
            ' When requested, a file with more than one bit per pixel produces an informational
            ' message with its bit depth; loading continues afterwards.
            If GiveColorWarning Then
                FileBitDepth = FileBitsPerPixel(.ImageControl)
                If FileBitDepth <> 1 Then
                    Dim msg As String = LocaleModule.GetMsg(8850) & CStr(FileBitDepth) & "-bit."
                    msgRet = DALNELIOBox(msg, "", MB_OK, MB_ICONINFORMATION, False)
                End If
            End If

            ' A file without resolution reads as 0 DPI and is given 300, which the viewport and
            ' fit calculations divide by.
            FileDPI = GetImageDPI(.ImageControl)
            If (FileDPI = 0) Then
                SetImageDPI(.ImageControl, 300)
            End If

            On Error GoTo ControlOpenErr
            .SetIsPicture()

            ' Sizing happens before the fit below, which reads the control's height and width.
            .SizeDocControls()

            If UseDefaultFit And Not gRotateDone Then
                DoDefaultFit(gDefaultFit, False, DocIndex)
            Else
                ImgControlChangeZoomCommand(gZoomFactor, DocIndex)
            End If
        End With

        gMDIParent.Cursor = Cursors.Default
        Return True
        Exit Function
ControlOpenErr:
        gMDIParent.Cursor = Cursors.Default
        If Err.Number = 20016 Then
            Dim msg As String = LocaleModule.GetMsg(8848)         '"Bad TIFF file"
            msgRet = DALNELIOBox(msg, "", MB_OK, -1, False)
        Else
            OCR.Assert(False, "ImgControlOpenTiffFile")
        End If
        Return False
    End Function


    ''' <summary>
    ''' Scrolls one viewport width to the left, keeping offset image pixels of overlap: position
    ''' 3000, viewport 2400 and offset 200 give 800. Negative results are clamped to 0 by
    ''' SetImageControlXScroll. Does nothing while the document shows text, and refreshes the
    ''' thumbnail and decoupled text after scrolling.
    ''' </summary>
    Public Sub ImgControlScrollLeftCommand(ByVal offset As Integer)

        Dim nLeft As Integer

        gReadDocTag = ActiveDocumentTag()

        With Document(gReadDocTag)
            If .IsDisplayingText Then
                Exit Sub
            End If

            nLeft = GetImageControlXScroll(.ImageControl) - GetViewportWidth(.ImageControl) + offset
            SetImageControlXScroll(.ImageControl, nLeft)

            If gShowThumbnail Then
                .CheckThumbnailDisplay()
            End If
        End With

        DecoupledTextReplaceAll(gReadDocTag)

    End Sub

    ''' <summary>
    ''' Mirror of the left scroll; positions past the image's right edge are capped at MaxXScroll by
    ''' SetImageControlXScroll.
    ''' </summary>
    Public Sub ImgControlScrollRightCommand(ByVal offset As Integer)

        Dim nLeft As Integer

        gReadDocTag = ActiveDocumentTag()

        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            nLeft = GetImageControlXScroll(.ImageControl) + GetViewportWidth(.ImageControl) - offset
            SetImageControlXScroll(.ImageControl, nLeft)

            If gShowThumbnail Then
                .CheckThumbnailDisplay()
            End If
        End With

        DecoupledTextReplaceAll(gReadDocTag)

    End Sub

    ''' <summary>
    ''' Scrolls up one viewport less offset. If that would go above the top, a page after the first
    ''' goes to the previous page and shows its top; on the first page the view snaps to the top.
    ''' </summary>
    Public Sub ImgControlScrollUpCommand(ByVal offset As Integer)

        Dim nTop As Integer

        gReadDocTag = ActiveDocumentTag()

        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            nTop = GetImageControlYScroll(.ImageControl) - GetViewportHeight(.ImageControl) + offset

            If nTop < 0 Then
                ' don't scroll, go back a page if possible
                If (.CurrentPage.PageNumber > 1) Then
                    PageBack(gReadDocTag)
                    SetImageControlYScroll(.ImageControl, 0)
                Else
                    SetImageControlYScroll(.ImageControl, 0)
                End If
            Else
                SetImageControlYScroll(.ImageControl, nTop)
            End If

            If gShowThumbnail Then
                .CheckThumbnailDisplay()
            End If

        End With

        DecoupledTextReplaceAll(gReadDocTag)

    End Sub

    ''' <summary>
    ''' Scrolls down one viewport less offset. Past the bottom of the zoomed image it moves to the
    ''' next page's top, or on the last page of the section stays at the bottom.
    ''' </summary>
    Public Sub ImgControlScrollDownCommand(ByVal offset As Integer)

        Dim nTop As Integer
        Dim nHeight As Integer

        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)

            If .IsDisplayingText Then Exit Sub

            ' Compared in zoomed image pixels, the same units GetImageControlYScroll returns.
            nHeight = ScaledImageHeight(.ImageControl)
            nTop = GetImageControlYScroll(.ImageControl) + GetViewportHeight(.ImageControl) - offset

            If nTop > nHeight Then
                ' don't scroll, go ahead a page if possible
                If (.CurrentPage.PageNumber < .CurrentSection.Pages.count) Then
                    PageAhead(gReadDocTag)
                    SetImageControlYScroll(.ImageControl, 0)
                Else
                    SetImageControlYScroll(.ImageControl, nHeight)
                End If
            Else
                SetImageControlYScroll(.ImageControl, nTop)
            End If

            If gShowThumbnail Then
                .CheckThumbnailDisplay()
            End If
        End With


        DecoupledTextReplaceAll(gReadDocTag)

    End Sub

    ''' <summary>
    ''' Scrolls horizontally to an image position unless gNoScroll suppresses scrolling, then
    ''' refreshes the thumbnail and decoupled text for that document.
    ''' </summary>
    Public Sub ImgControlScrollToX(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal XPos As Integer)


        If gNoScroll Then Exit Sub

        gReadDocTag = DocTag

        SetImageControlXScroll(ImgControl, XPos)

        If (gShowThumbnail) Then
            Document(DocTag).CheckThumbnailDisplay()
        End If

        DecoupledTextReplaceAll(DocTag)

    End Sub

    Public Sub ImgControlScrollToY(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal YPos As Integer)


        If gNoScroll Then Exit Sub

        gReadDocTag = DocTag

        SetImageControlYScroll(ImgControl, YPos)

        If (gShowThumbnail) Then
            Document(DocTag).CheckThumbnailDisplay()
        End If

        DecoupledTextReplaceAll(DocTag)

    End Sub

    ''' <summary>
    ''' Converts an image-space X position into the control's scroll units by proportion: position /
    ''' zoomed width * MaxXScroll, capped at MaxXScroll. Example: zoomed width 2000, position 500
    ''' and MaxXScroll 1200 give 300. Zero or negative positions scroll to 0, and an image of zero
    ''' width leaves the scroll unchanged.
    ''' </summary>
    Public Sub SetImageControlXScroll(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nXPos As Integer)

        On Error GoTo ErrProc

        Dim nPercent As Double
        Dim nMaxXScroll As Integer
        Dim nNewScroll As Integer

        If ScaledImageWidth(ImgControl) <= 0 Then Exit Sub

        If nXPos < 0 Then nXPos = 0

        If nXPos <> 0 Then
            nPercent = nXPos / ScaledImageWidth(ImgControl)
            nMaxXScroll = ImgControl.MaxXScroll
            nNewScroll = CInt(nMaxXScroll * nPercent)
            If nNewScroll > nMaxXScroll Then nNewScroll = nMaxXScroll
        End If
        ImgControl.HorizontalScrollPos = nNewScroll

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlXScroll")
        Resume Next

    End Sub

    ''' <summary>
    ''' Inverse of SetImageControlXScroll: HorizontalScrollPos / MaxXScroll * zoomed width, e.g. 300
    ''' / 1200 * 2000 = 500. Returns 0 when MaxXScroll is 0, which also avoids dividing by zero.
    ''' </summary>
    Public Function GetImageControlXScroll(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        Dim nPercent As Double
        On Error GoTo ErrProc

        If ImgControl.MaxXScroll = 0 Then
            Return 0
        End If

        nPercent = ImgControl.HorizontalScrollPos / ImgControl.MaxXScroll
        GetImageControlXScroll = CInt(ScaledImageWidth(ImgControl) * nPercent)

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlXScroll")
        Resume Next

    End Function

    ''' <summary>
    ''' Vertical counterpart of SetImageControlXScroll, using ScaledImageHeight and MaxYScroll.
    ''' </summary>
    Public Sub SetImageControlYScroll(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nYPos As Integer)

        Dim nPercent As Double
        Dim nMaxYScroll As Integer
        Dim nNewScroll As Integer

        On Error GoTo ErrProc

        If ScaledImageHeight(ImgControl) <= 0 Then Exit Sub

        If nYPos < 0 Then nYPos = 0

        If nYPos <> 0 Then
            nPercent = nYPos / ScaledImageHeight(ImgControl)
            nMaxYScroll = ImgControl.MaxYScroll
            nNewScroll = CInt(nMaxYScroll * nPercent)
            If nNewScroll > nMaxYScroll Then nNewScroll = nMaxYScroll
        End If
        ImgControl.VerticalScrollPos = nNewScroll

        Exit Sub
ErrProc:
        OCR.Assert(False, "SetImageControlYScroll")
        Resume Next

    End Sub

    ''' <summary>
    ''' Vertical counterpart of GetImageControlXScroll; 0 when MaxYScroll is 0.
    ''' </summary>
    Public Function GetImageControlYScroll(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        Dim nPercent As Double

        On Error GoTo ErrProc

        If ImgControl.MaxYScroll = 0 Then
            GetImageControlYScroll = 0
            Exit Function
        End If

        nPercent = ImgControl.VerticalScrollPos / ImgControl.MaxYScroll
        GetImageControlYScroll = CInt(ScaledImageHeight(ImgControl) * nPercent)

        Exit Function
ErrProc:
        OCR.Assert(False, "GetImageControlYScroll")
        Resume Next

    End Function


    ''' <summary>
    ''' Rotates the document's picture and reapplies the document's own zoom percent so the rotated
    ''' page is laid out again. gRotateDone stops later loads from replacing the zoom with the
    ''' default fit. Errors show a message with the error description and then continue.
    ''' </summary>
    Public Sub ImgControlRotateCommand(ByVal Index As Short, ByRef nClockwiseDegrees As Integer)


        On Error GoTo RotateErr

        gRotateDone = True
        ImgControlRotate(Document(Index).ImageControl, nClockwiseDegrees)
        ImgControlChangeZoomCommand(Document(Index).DocZoomPercent / 100, Index)

        Exit Sub
RotateErr:

        Call DALNELIOBox(LocaleModule.GetMsg(8847) & Err.Description, "", MB_OK, MB_ICONERROR, False)    '"Rotate does not work on a TIFF file. "
        Resume Next

    End Sub

    ''' <summary>
    ''' Rotation without the zoom refresh or error message of ImgControlRotateCommand; gRotateDone
    ''' is still set.
    ''' </summary>
    Public Sub ImgControlRotateColor(ByVal Index As Short, ByRef nClockwiseDegrees As Integer)

        gRotateDone = True
        ImgControlRotate(Document(Index).ImageControl, nClockwiseDegrees)

    End Sub

    ''' <summary>
    ''' Loads a page's CPC picture into the document's display control, marks the document as a
    ''' picture, sizes its controls and fits or zooms. Returns True on success; when decoding fails
    ''' InternalLoadCPCPicture has already shown a message and this returns False.
    ''' </summary>
    Public Function ImgControlLoadCPCPicture(ByVal DocTag As Short, ByRef LoadPage As Object, ByRef UseDefaultFit As Boolean) As Boolean

        On Error GoTo LoadCPCErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        Document(DocTag).ImageControlRemoveAllAnnotations()

        If Not InternalLoadCPCPicture(LoadPage, Document(DocTag).ImageControl) Then
            Exit Function
        End If

        Document(DocTag).SetIsPicture()

        Document(DocTag).SizeDocControls()

        If UseDefaultFit And Not gRotateDone Then
            DoDefaultFit(gDefaultFit, False, DocTag)
        Else
            ImgControlChangeZoomCommand(gZoomFactor, DocTag)
        End If

        gMDIParent.Cursor = Cursors.Default
        Return True
        Exit Function
LoadCPCErr:
        gMDIParent.Cursor = Cursors.Default
        OCR.Assert(False, "LeadOpenCPCPicture error: " & CStr(LoadCPCErr))

    End Function

    ''' <summary>
    ''' Decodes a page's CPC picture into the hidden background control for later processing;
    ''' returns False after an assert when decoding fails.
    ''' </summary>
    Public Function BkgdImgControlLoadCPCPicture(ByRef LoadPage As Object) As Boolean

        On Error GoTo LoadCPCErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        If Not InternalLoadCPCPicture(LoadPage, frmInvisibleControls.BackgroundImageControl) Then
            GoTo LoadCPCErr
        End If

        gMDIParent.Cursor = Cursors.Default
        Return True
        Exit Function
LoadCPCErr:
        gMDIParent.Cursor = Cursors.Default
        OCR.Assert(False, "BkgdImgControlLoadCPCPicture error: " & CStr(LoadCPCErr))

    End Function

    ''' <summary>
    ''' Compresses the display control's picture back into the document's current page as CPC data.
    ''' The label sits in the normal path, so the cursor is reset whether or not an error occurred.
    ''' </summary>
    Public Sub ImgControlSaveCPCPictureToCurrentPage(ByVal Index As Short)

        On Error GoTo SaveCPCErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        InternalSaveCPCPicture(Document(Index).CurrentPage, Document(Index).ImageControl, Index)

SaveCPCErr:

        gMDIParent.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same as ImgControlSaveCPCPictureToCurrentPage, but compresses the background control into
    ''' the given page.
    ''' </summary>
    Public Sub BkgdImgControlSaveCPCPicture(ByRef SavePage As Object, ByVal DocIndex As Short)

        On Error GoTo SaveCPCErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        InternalSaveCPCPicture(SavePage, frmInvisibleControls.BackgroundImageControl, DocIndex)

SaveCPCErr:

        gMDIParent.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets the control's zoom percent to factor * 100 * GetZoomScale(); on a 96 DPI screen a
    ''' factor of 1 becomes 100 * 0.78125 = 78.125.
    ''' </summary>
    Private Sub ImgControlScaleToResolution(ByVal Index As Short, ByVal ZoomFactor As Double)

        With Document(Index)
            .ImageControl.Zoom = ZoomFactor * 100 * GetZoomScale()
        End With

        ' Leaving selection and animation modes here removes any rubber band or selection drawn at
        ' the old scale.
        ExitImageAnimationModes(Index)

        DecoupledTextReplaceAll(Index)


    End Sub

    ''' <summary>
    ''' Entry point for zoom changes: finishes pending zone and header/footer adjustments, stores
    ''' the factor in gZoomFactor and the document's DocZoomFactor, applies it to the control, and
    ''' records DocZoomPercent. gZoomFactor is the value ScaledImageHeight and ScaledImageWidth use
    ''' from then on.
    ''' </summary>
    Public Sub ImgControlSetZoom(ByVal Index As Short, ByVal ZoomFactor As Double)

        On Error GoTo ErrProc

        ZoneAdjustFinish()
        HFAdjustFinish()

        With Document(Index)
            gZoomFactor = ZoomFactor
            .DocZoomFactor = ZoomFactor

            ImgControlScaleToResolution(Index, ZoomFactor)

            .DocZoomPercent = ZoomFactor * 100
        End With

        Exit Sub

ErrProc:
        OCR.Assert(False, "ImgControlSetZoom")
        Resume Next

    End Sub

    ''' <summary>
    ''' Decodes the page's CPC bitmap straight into the given control's ComPict, sets 300 DPI and
    ''' resets LoadCPCErr to 0. On failure it shows the picture-read error message and returns
    ''' False.
    ''' </summary>
    Public Function InternalLoadCPCPicture(ByRef LoadPage As Object, ByRef ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Boolean

        'LOAD CPC COMPRESSED PICTURE TO IMGCONTROL
        On Error GoTo LoadCPCErr

        ImgControl.ComPict = LoadPage.DecompressCPCTextBitmapToPicture
        SetImageDPI(ImgControl, 300)

        LoadCPCErr = 0
        Return True
        Exit Function
LoadCPCErr:
        DALNELIOBox(GetMsg(8863), "NADANADA", MB_OK, -1, False)  '"Error reading a picture file."

    End Function

    ''' <summary>
    ''' Compresses the control's ComPict into the page's CPC storage, with memory checks before and
    ''' after; failures are asserted and execution resumes.
    ''' </summary>
    Private Function InternalSaveCPCPicture(ByRef SavePage As Object, ByRef ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal DocIndex As Short) As Boolean

        Dim lStep As Short

        'SAVE CPC COMPRESSED PICTURE FROM IMGCONTROL
        On Error GoTo SaveCPCErr

        lStep = 1020
        CheckMemory(lStep)

        SavePage.CompressCPCTextBitmapFromPicture(ImgControl.ComPict)

        lStep = 1030
        CheckMemory(lStep)

        Return True
        Exit Function
SaveCPCErr:

        OCR.Assert(False, "InternalSaveCPCPicture - Step: " & CStr(PQStep))
        Resume Next

    End Function

    ''' <summary>
    ''' Print-side CPC load into the document's print control; False after an assert when decoding
    ''' fails.
    ''' </summary>
    Private Function PrintImgControlLoadCPCPicture(ByVal DocTag As Short, ByRef LoadPage As Object) As Boolean

        On Error GoTo LoadCPCErr

        'CHANGE THE CURSOR SHAPE TO NOTIFY USER OF TIMELY PROCESSING
        gMDIParent.Cursor = Cursors.WaitCursor

        If Not InternalLoadCPCPicture(LoadPage, Document(DocTag).ImageControlPrint) Then
            GoTo LoadCPCErr
        End If

        gMDIParent.Cursor = Cursors.Default
        Return True
        Exit Function
LoadCPCErr:
        gMDIParent.Cursor = Cursors.Default
        OCR.Assert(False, "PrintImgControlLoadCPCPicture error: " & CStr(LoadCPCErr))

    End Function

    ''' <summary>
    ''' Loads page 1 of a picture file into the hidden background control.
    ''' </summary>
    Public Function BkgdImgControlOpenFileCommand(ByVal FileName As String) As Boolean
        On Error GoTo LoadFileErr
        Return ImgControlOpenFileCommand(frmInvisibleControls.BackgroundImageControl, FileName)
LoadFileErr:
        OCR.Assert(False, "Imaging::BkgdImgControlOpenFileCommand()")
    End Function

    ''' <summary>
    ''' Clears the control and loads page 1 of the file. ImgControlLoadFile skips missing or empty
    ''' files without raising, so such a file still gives True with an empty control, which the
    ''' color loaders detect by its zero width or height.
    ''' </summary>
    Private Function ImgControlOpenFileCommand(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal FileName As String) As Boolean
        Dim FilePage As Short = 1
        On Error GoTo LoadFileErr
        ClearImageControl(ImgControl)
        ImgControlLoadFile(ImgControl, FileName, FilePage)
        gMDIParent.Cursor = Cursors.Default
        Return True
        Exit Function
LoadFileErr:
        gMDIParent.Cursor = Cursors.Default
        OCR.Assert(False, "Imaging::ImgControlOpenFileCommand() error: " & CStr(LoadCPCErr))
    End Function

    ''' <summary>
    ''' Loads page 1 of a picture file into the document's print control.
    ''' </summary>
    Public Function PrintImgControlOpenFileCommand(ByVal DocTag As Short, ByVal FileName As String) As Boolean
        On Error GoTo LoadFileErr
        Return ImgControlOpenFileCommand(Document(DocTag).ImageControlPrint, FileName)
LoadFileErr:
        OCR.Assert(False, "Imaging::PrintImgControlOpenFileCommand()")
    End Function

    ''' <summary>
    ''' Copies an image rectangle to the clipboard, converting top-left plus size into the control's
    ''' left, top, right, bottom. A control result of 1 jumps past the error block and returns True;
    ''' any other result or a raised error falls into the assert and returns False. Wait pointers
    ''' are restored on both paths.
    ''' </summary>
    Public Function CopyImageRect(ByVal DocTag As Short, ByVal RectTop As Integer, ByVal RectLeft As Integer, ByVal RectHeight As Integer, ByVal RectWidth As Integer) As Boolean

        CopyImageRect = True

        On Error GoTo ErrProc

        Call WaitPointers()

        If Document(DocTag).ImageControl.CopyRectangleToClipboard(RectLeft, RectTop, RectLeft + RectWidth, RectTop + RectHeight) = 1 Then
            GoTo Nope
        End If
ErrProc:
        OCR.Assert(False, "CopyImageRect")
        CopyImageRect = False
Nope:
        Call ActivePointers()

    End Function


    ''' <summary>
    ''' Uses the global selection corners A and B as top-left and bottom-right; on failure a message
    ''' tells the user that copying failed.
    ''' </summary>
    Public Sub CopyFromImage(ByVal DocTag As Short)
        If Not CopyImageRect(DocTag, cImageSelectionPointA.Y, cImageSelectionPointA.X, cImageSelectionPointB.Y - cImageSelectionPointA.Y, cImageSelectionPointB.X - cImageSelectionPointA.X) Then
            Dim msg As String = LocaleModule.GetMsg(8846) '"Copy to clipboard failed."
            DALNELIOBox(msg, "", MB_OK, MB_ICONINFORMATION, False)
        End If
    End Sub

    ''' <summary>
    ''' Switches rubber-band selection on or off for the active document. Enabling clears the
    ''' selection, sets gAnimImageState to 1 and a crosshair; disabling removes the rubber band and
    ''' highlight, resets state and pointer, and leaves color-picker mode. A hidden image control
    ''' forces the off branch. Copy is enabled when allowed or when the document is
    ''' CopyProtectedLight.
    ''' </summary>
    Public Sub ImageAnimationMode(ByVal Enable As Boolean)


        Dim DocTag As Short
        Dim bCopyEnabled As Boolean

        DocTag = ActiveDocumentTag()

        If Not DocTag > 0 Then Exit Sub

        With Document(DocTag)

            If Not GetImageControlVisible(.ImageControl) Then
                Enable = False
            End If

            If Enable Then
                bCopyEnabled = IsCopyAllowed(DocTag)
                .RemoveImageSelection()
                gAnimImageState = 1
                SetImagePointer(DocTag, OLDVBCROSSHAIR)
            Else
                .DeleteRubberBand()
                .HighlightImageSelection(0)
                gAnimImageState = 0
                SetImagePointer(DocTag, OLDVBDEFAULT)
                bCopyEnabled = False
                bColorPickerMode = False
            End If

            EnableCopy(bCopyEnabled Or Document(DocTag).CopyProtectedLight)

        End With

    End Sub

    ''' <summary>
    ''' Sets the document's image pointer code and, when given, a custom cursor picture; tags of 0
    ''' or less and missing documents are ignored.
    ''' </summary>
    Public Sub SetImagePointer(ByVal DocTag As Short, ByVal ptrType As Integer, Optional ByVal custCursor As stdole.IPictureDisp = Nothing)

        If DocTag > 0 Then
            If Not Document(DocTag) Is Nothing Then
                Document(DocTag).ImageControl.MousePointer = ptrType
                If Not custCursor Is Nothing Then
                    Document(DocTag).ImageControl.MouseObjIcon = custCursor
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deselects a selected footnote, turns off rubber-band mode if it is active, and updates the
    ''' copy menus.
    ''' </summary>
    Public Sub ExitImageAnimationModes(ByVal DocTag As Short)
        If gSelectedFootnoteID > 0 Then
            SelectFootnote(DocTag, gSelectedFootnoteID, False)
        End If
        If gAnimImageState <> 0 Then
            ImageAnimationMode(False)
        End If
        EnableDisableCopyMenus(DocTag)
    End Sub

    Public Sub ExitImageSelectionMode(ByVal DocTag As Short)


        ' This function is called by CmdMaximize() as well as Exit our of Graphic/Select

        ' If the selected object is a footnote, then they are clicking off the selected foot
        ' note, we need to unselect the note so don't let ExitImageAnimationMode() change the
        ' state to ANIM_NONE, this allows TextBoxWindowProc() to do the highlight

        If gSelectedFootnoteID > 0 Then
            Exit Sub
        Else
            If gAnimImageState <> 0 Then
                ImageAnimationMode(False)
            End If
            EnableDisableCopyMenus(DocTag)
        End If
    End Sub
    ''' <summary>
    ''' Chooses the initial zoom for a loaded page. A saved view on the page takes precedence unless
    ''' gSavedPageZoomOverride is set; otherwise FitID picks the fit.
    ''' </summary>
    Public Sub DoDefaultFit(ByVal FitID As Short, ByVal OCRDone As Boolean, ByVal DocIndex As Short)

        Dim HaveZoom As Boolean
        With Document(DocIndex)
            HaveZoom = False
            If Not gSavedPageZoomOverride Then
                HaveZoom = RestorePageView(DocIndex)
            End If

            If Not HaveZoom Then
                ' FitID 0 fits image height and 1 image width; 2 and 3 fit text height or width
                ' once OCR is done and fall back to image height or width before that; 4 uses the
                ' user's zoom gMyZoom in percent. Other values change nothing.
                If (FitID = 0) Or (FitID = 2 And Not OCRDone) Then
                    'FIT TO HEIGHT: BEFORE OCR DONE
                    ImgControlFitToCommand(True, DocIndex)
                ElseIf (FitID = 1) Or (FitID = 3 And Not OCRDone) Then
                    'FIT TO WIDTH: BEFORE OCR DONE
                    ImgControlFitToCommand(False, DocIndex)
                ElseIf (FitID = 2) And OCRDone Then
                    'FIT TO TEXT HEIGHT: AFTER OCR DONE
                    FitToTextHeight(DocIndex)
                ElseIf (FitID = 3) And OCRDone Then
                    'FIT TO TEXT WIDTH: AFTER OCR DONE
                    FitToTextWidth(DocIndex)
                ElseIf (FitID = 4) Then
                    'FIT TO USER AMOUNT: AFTER OCR DONE
                    ImgControlChangeZoomCommand(gMyZoom / 100, DocIndex)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Control height converted from screen units into image pixels by image DPI / DPI_SCREEN (75):
    ''' a 600-high control on a 300 DPI image spans 600 * 4 = 2400 image pixels. An image DPI of 0
    ''' gives 0.
    ''' </summary>
    Public Function GetViewportHeight(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        Dim res As Double

        res = GetImageDPI(ImgControl) / DPI_SCREEN
        GetViewportHeight = GetImageControlHeight(ImgControl) * res

    End Function

    ''' <summary>
    ''' Width counterpart of GetViewportHeight.
    ''' </summary>
    Public Function GetViewportWidth(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl) As Integer

        ' To scroll the screen the appropriate amount, we need to know the current screen DPI,
        ' the DPI of the image, and the size of the window.

        Dim res As Double

        res = GetImageDPI(ImgControl) / DPI_SCREEN
        GetViewportWidth = GetImageControlWidth(ImgControl) * res

    End Function

    ''' <summary>
    ''' Restores a page's saved zoom and scroll position when the page has a non-zero saved Zoom,
    ''' shows a status message and returns True; otherwise returns False and changes nothing.
    ''' </summary>
    Public Function RestorePageView(ByVal DocTag As Short) As Boolean
        Dim PageMsg As String
        Dim Msg As Short

        On Error GoTo ErrProc

        RestorePageView = False

        If Not DocTag > 0 Then
            Exit Function
        End If

        With Document(DocTag)
            If .CurrentPage IsNot Nothing Then
                'WE ONLY WNAT ZOOM AND LOCATION OVER ZOOM ON A FULL SIZE
                If .CurrentPage.Zoom <> 0 Then
                    ' Zoom is applied before scrolling because the scroll helpers convert
                    ' positions using the zoomed image size.
                    RestorePageView = True
                    ImgControlChangeZoomCommand(.CurrentPage.Zoom / 100, .Tag)
                    ImgControlScrollToX(DocTag, .ImageControl, .CurrentPage.XCoordinate)
                    ImgControlScrollToY(DocTag, .ImageControl, .CurrentPage.YCoordinate)
                    Msg = 8855
                    PageMsg = LocaleModule.GetMsg(Msg) '"Returning to most recent view of page."
                    UpdateStatusDisplay(PageMsg)
                End If
            End If
        End With

        Exit Function
ErrProc:
        OCR.Assert(False, "RestorePageView")
        Resume Next
    End Function

    ''' <summary>
    ''' Resizes and refreshes the page thumbnail for a document (the active one when DocTag is
    ''' omitted) so its longer side is 120. Example: a 2550 x 3300 page gives height 120 and width
    ''' 120 * 0.7727, stored as 93. Documents that are missing, deleted, showing text or a
    ''' dictionary window get an empty thumbnail instead.
    ''' </summary>
    Public Sub GetThumbnail(Optional ByVal DocTag As Short = -1)

        Dim ImgWidth As Short
        Dim ImgHeight As Short
        Dim Change As Double

        On Error GoTo GetThumbErr


        ' Nothing happens when thumbnails are turned off.
        If Not gShowThumbnail Then Exit Sub

        'IF WE ARE ALREADY WAITING, FORGET ABOUT ACTIVEPOINTERS
        Dim bAlreadyWaiting As Boolean = CheckAlreadyWaiting()

        'IF NO DOCTAG SENT WITH CALL, DETERMINE TAG OF ACTIVE DOCUMENT
        If Not DocTag > 0 Then
            DocTag = ActiveDocumentTag()
        End If

        'WAS AN ACTIVE DOC FOUND?
        If Not DocTag > 0 Then
            'NO - NO THUMBNAIL AVILABLE
            Call NoThumbnail()
            Exit Sub
        End If

        gReadDocTag = DocTag

        If DocState(DocTag).Deleted Then
            'IF DOC IS DELETED, DON'T ATTEMPT TO CREATE A THUMBNAIL
            Call NoThumbnail()
            Exit Sub
        End If

        With Document(DocTag)

            If .IsDisplayingText Or .IsDictionaryWindow Then
                'IF IN FULL TEXT, DON'T ATTEMPT TO CREATE A THUMBNAIL (THE PAGE IS ALREADY SMALLER THAN THUMBNAIL)
                Call NoThumbnail()
                Exit Sub
            Else
                ' Wait pointers are turned on only if none were on, and the closing block turns
                ' them off only in that case, so a caller's wait cursor stays.
                If Not bAlreadyWaiting Then
                    'ONLY TURN ON WAIT IF WE AREN'T ALREADY WAITING
                    Call WaitPointers()
                End If

                If ImageHeight(.ImageControl) > ImageWidth(.ImageControl) Then
                    'HEIGHT IS LONGER THAN WIDTH
                    Change = ImageWidth(.ImageControl) / ImageHeight(.ImageControl)
                    ImgHeight = 120
                    ImgWidth = 120 * Change
                Else
                    'WIDTH IS LONGER THAN HEIGHT
                    Change = ImageHeight(.ImageControl) / ImageWidth(.ImageControl)
                    ImgHeight = 120 * Change
                    ImgWidth = 120
                End If

                ResizePageThumbnail(ImgHeight, ImgWidth)

                'REFRESH THUMBNAIL
                RefreshPageThumbnail(DocTag)

                .CheckThumbnailDisplay()

            End If
        End With

' Reached both after normal completion and on error.
GetThumbErr:

        If Not bAlreadyWaiting Then
            'ONLY TURN OFF WAIT IF WE WERE THE ONE'S WHO TURNED IT ON
            Call ActivePointers()
        End If

    End Sub

    Public Sub NoThumbnail()
        'RESET THUMBNAIL
        RefreshPageThumbnail(-1)
    End Sub


    ''' <summary>
    ''' Changes the font name and writes the Font object back to the annotation, so the change goes
    ''' through the annotation's Font property; the other font setters follow the same pattern.
    ''' </summary>
    Public Sub SetEditAnnFontName(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal sFontName As String)

        On Error GoTo ErrProc

        EditAnn.Font.Name = sFontName
        EditAnn.Font = EditAnn.Font

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnFontName")
        Resume Next

    End Sub

    Public Function GetEditAnnFontName(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As String

        On Error GoTo ErrProc

        GetEditAnnFontName = EditAnn.Font.Name

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnFontName")
        Resume Next

    End Function

    Public Sub SetEditAnnFontSize(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal nSize As Short)


        On Error GoTo ErrProc

        EditAnn.Font.Size = CDec(nSize)
        EditAnn.Font = EditAnn.Font

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnFontSize")
        Resume Next

    End Sub

    Public Function GetEditAnnFontSize(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As Short


        On Error GoTo ErrProc

        ' Reads the size late-bound through SizeInPoints; the Short result rounds away fractional
        ' points.
        GetEditAnnFontSize = CObj(EditAnn.Font).SizeInPoints

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnFontSize")
        Resume Next

    End Function

    Public Sub SetEditAnnFontBold(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal bBold As Boolean)


        On Error GoTo ErrProc

        EditAnn.Font.Bold = bBold
        EditAnn.Font = EditAnn.Font

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnFontBold")
        Resume Next

    End Sub

    Public Function GetEditAnnFontBold(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As Boolean


        On Error GoTo ErrProc

        GetEditAnnFontBold = EditAnn.Font.Bold

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnFontBold")
        Resume Next

    End Function

    Public Sub SetEditAnnFontItalic(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal bItalic As Boolean)


        On Error GoTo ErrProc

        EditAnn.Font.Italic = bItalic
        EditAnn.Font = EditAnn.Font

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnFontItalic")
        Resume Next

    End Sub

    Public Function GetEditAnnFontItalic(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As Boolean


        On Error GoTo ErrProc

        GetEditAnnFontItalic = EditAnn.Font.Italic

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnFontItalic")
        Resume Next

    End Function

    Public Sub SetEditAnnForeColor(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal color As Integer)


        On Error GoTo ErrProc

        EditAnn.ForeColor = color

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnForeColor")
        Resume Next

    End Sub

    ''' <summary>
    ''' Converts the annotation's OLE color number into a System.Drawing.Color.
    ''' </summary>
    Public Function GetEditAnnForeColor(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As System.Drawing.Color


        On Error GoTo ErrProc

        GetEditAnnForeColor = ColorTranslator.FromOle(Convert.ToInt32(EditAnn.ForeColor))

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnForeColor")
        Resume Next

    End Function

    Public Sub SetEditAnnBackColor(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal color As Integer)


        On Error GoTo ErrProc

        EditAnn.BackColor = color

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnBackColor")
        Resume Next

    End Sub

    Public Function GetEditAnnBackColor(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As System.Drawing.Color


        On Error GoTo ErrProc

        GetEditAnnBackColor = ColorTranslator.FromOle(Convert.ToInt32(EditAnn.BackColor))

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnBackColor")
        Resume Next

    End Function

    Public Sub SetEditAnnText(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation, ByVal sText As String)


        On Error GoTo ErrProc

        EditAnn.Text = sText

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetEditAnnText")
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the text with the annotation's "sel" property saved beforehand and written back
    ''' afterwards, so the read leaves that property as it was.
    ''' </summary>
    Public Function GetEditAnnText(ByVal EditAnn As ACCESSIBLEIMAGELib.annotation) As String
        Dim v As Object

        On Error GoTo ErrProc

        v = EditAnn.GetProperty("sel")
        GetEditAnnText = EditAnn.Text
        EditAnn.SetProperty("sel", v)

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetEditAnnText")
        Resume Next

    End Function

    ''' <summary>
    ''' Turns the color picture in ColorImageControl into a JPEG stored on the page: the control
    ''' saves a temporary TIFF, GDI+ loads it and saves a JPEG beside it, CopyJPEGToPage stores it
    ''' with its width and height, the temporary files are deleted, and the page version is stamped
    ''' so cached copies are seen as changed.
    ''' </summary>
    Public Function ColorProcessorCompressImage(ByVal DocTag As Short, ByVal BWImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal ColorImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByRef OcrPage As OCRINTERFACELib.PAGE, ByRef ReadingPage As Object) As Boolean
        Dim ColorFileName As String
        Dim jpgname As String

        On Error GoTo ErrProc

        'WITH GDI PLUS - WRITE THE COLOR FILE AS A COMPRESSED JPEG FILE
        ColorFileName = GetUniqueTempFileName("ColorProcComp", "tif")
        ColorImageControl.SaveToTIFF(ColorFileName)

        Dim iimage As System.Drawing.Image = System.Drawing.Image.FromFile(ColorFileName)

        jpgname = System.IO.Path.ChangeExtension(ColorFileName, "jpg")
        ' Removes a leftover file of the same name so Save writes a fresh JPEG.
        SafeKill(jpgname)

        iimage.Save(jpgname, System.Drawing.Imaging.ImageFormat.Jpeg)

        'COPY THE TEMPORARY COLOR FILE TO THE PAGE
        ReadingPage.CopyJPEGToPage(iimage.Width, iimage.Height, jpgname, False)

        'GET RID OF THE TEMPORARY FILES
        iimage.Dispose()
        ' The image is disposed before the TIFF is deleted because Image.FromFile keeps the file
        ' open until disposal.
        SafeKill(ColorFileName)
        SafeKill(jpgname)
        ColorProcessorCompressImage = True

        'FLAG CACHED PAGE AS DIRTY
        StampPageVersion(DocTag, ReadingPage.PageNumber)

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::ColorProcessorCompressImage()")
        Resume Next

    End Function

    ''' <summary>
    ''' Shows a page's color JPEG in the target control: the page copies its JPEG to a temporary
    ''' file, GDI+ converts it to BMP, the control loads the BMP, and both temporary files are
    ''' deleted after the image is disposed.
    ''' </summary>
    Public Function ColorProcessorDecompressImage(ByVal TargetImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal SourceImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByRef OcrPage As Object, ByRef LoadPage As Object, ByVal DocIndex As Short) As Boolean

        '**************************************************************************
        'WRITE THE COLOR FILE (already a jpeg)
        Dim ColorFileName As String

        On Error GoTo ErrProc

        ColorFileName = LoadPage.CopyJPEGFromPage

        Dim iimage As System.Drawing.Image = System.Drawing.Image.FromFile(ColorFileName)

        ' The BMP goes next to the JPEG with the extension changed, after a stale file of that
        ' name is removed.
        Dim bmpname As String = System.IO.Path.ChangeExtension(ColorFileName, "bmp")
        SafeKill(bmpname)

        iimage.Save(bmpname, System.Drawing.Imaging.ImageFormat.Bmp)

        'DISPLAY THIS COLOR PICTURE
        TargetImageControl.SetPictureFromFile(bmpname)
        'GET RID OF THE TEMPORARY FILES
        iimage.Dispose()
        SafeKill(ColorFileName)
        SafeKill(bmpname)
        Return True
        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::ColorProcessorDecompressImage()")
        Resume Next
    End Function

    ''' <summary>
    ''' Deskew angle in degrees: Atan turns the OCR page's skew tangent into radians, majorangle
    ''' degrees are added, and the sum is converted back. Example: tangent 0.0175 and majorangle 90
    ''' give about 1.0 + 90 = 91.0 degrees.
    ''' </summary>
    Public Function ColorProcessorDeskewAngle(ByVal OcrPage As OCRINTERFACELib.PAGE, ByVal majorangle As Integer) As Double
        Dim myangle As Double
        Dim angle As Double
        Dim di As OCRINTERFACELib.IDeskewInfo

        On Error GoTo ErrProc

        di = OcrPage.DeskewInfo
        angle = di.TanAngle
        myangle = Math.Atan(angle)
        myangle = myangle + Math.PI * majorangle / 180
        angle = myangle * 180 / Math.PI
        ColorProcessorDeskewAngle = angle

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::ColorProcessorDeskewAngle()")
        Resume Next

    End Function

    Public Sub ColorProcessorReadRaw(ByVal ImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal nWidth As Short, ByVal nHeight As Short, ByVal ColorFileName As String)

        On Error GoTo ErrProc

        OCR.Assert(False, "ColorProcessorReadRaw was called - Pat is an idiot!")
        Exit Sub

ErrProc:
        OCR.Assert(False, "Imaging::ColorProcessorReadRaw()")
        Resume Next

    End Sub


    Public Function PageContainsColorInfo(ByVal Page As Object) As Boolean

        ' Return true if the page contains *either* color image data (ContainsColorInfo)
        ' or a JPEG-compressed color image (ContainsColorJPEG), false otherwise

        On Error GoTo ErrProc

        ' Nothing gives False without touching the page.
        PageContainsColorInfo = False
        If Page Is Nothing Then
            Exit Function
        End If

        If Page.ContainsColorInfo Then
            PageContainsColorInfo = True
            Exit Function
        End If

        If Page.ContainsColorJPEG Then
            PageContainsColorInfo = True
        End If

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::PageContainsColorInfo()")
        Resume Next
    End Function

    ''' <summary>
    ''' Decides whether color is handled at 300 DPI (True) or 150 DPI (False). A page that carries a
    ''' color JPEG returns False. Otherwise the screen or print preference is used, and when it is
    ''' empty the result is True when PhysicalMemorySize exceeds 60,000,000. A preference string
    ''' CBool cannot convert leaves the result False, since errors are ignored here.
    ''' </summary>
    Public Function GetHighResColor(ByVal Page As Object, ByVal bForPrinting As Boolean) As Boolean

        ' Called by WhiteBalance, Saturate, CropBorders, frmProperties.vb (System Properties box)
        ' This function always assumes that the current page is the one containing the color info,
        ' and that this page is loaded into memory (getting the color info to the input bitmap is
        ' slow, and therefore the color info is not present for other pages)

        'DETERMINE IF COLOR .JPG IS GOING TO BE LOADED FOR ANNOTATING AT 300 DPI OR 150 DPI

        Dim ColorResString As String

        On Error Resume Next
        If Page IsNot Nothing Then
            If Page.ContainsColorJPEG Then
                GetHighResColor = False
                Exit Function
            End If
        End If

        'IMAGE RAM AT 75 dpi MODE MEMORY USAGE BEHAVES THE SAME
        'AT 300 DPI AND 150 dpi ON SYSTEMS > 550 RAM. BELOW 500 150 DPI USES ABOUT HALF THE RAM
        'ONCE THERE IS LESS THAN 250 meg AVAILABLE, NO RAM IS GAINED BY USING 75 DPI
        'GOING TO 75 DPI LIMITS WHAT PEOPLE CAN SEE ON THE SCREEN. 150 mb gives about 1.5X
        'CONCLUSION: USER SHOULD BE GIVEN CONTROL OF THE SETTING IN INSTALL OR VIEW OPTIONS

        'IS THE REQUEST FOR INFO FOR PRINTING OR SCREEN?
        If bForPrinting Then
            ColorResString = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "HighResColorPrint", "")
        Else
            ColorResString = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "HighResColor", "")
        End If

        If ColorResString = "" Then
            GetHighResColor = PhysicalMemorySize() > 60000000

        Else
            GetHighResColor = CBool(ColorResString)
        End If


    End Function


    ''' <summary>
    ''' JPEG quality from the installed settings, 75 when not set.
    ''' </summary>
    Private Function GetJPEGQuality() As Integer
        On Error GoTo ErrProc

        GetJPEGQuality = GetIntFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", strRegInstallKeyValueJPEGQuality, 75, SpecialFolder.gCommonSettingsFile)
        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetJPEGQuality")
        Resume Next
    End Function

    ''' <summary>
    ''' Redraws a note or sound anchor as selected or unselected by replacing its annotation. The
    ''' anchor point is the note's text position in the image, or for sounds the existing stamp's
    ''' centre (large anchors) or top-left (small). The point is kept far enough from the image
    ''' edges for the anchor's offsets, then the same square geometry as ImgControlCreateAnchor is
    ''' applied.
    ''' </summary>
    Public Sub ImgControlSelectAnchor(ByVal DocIndex As Short, ByVal bNote As Boolean, ByVal nAnnID As Integer, ByVal bSelected As Boolean)

        Dim AnnPos As Integer
        Dim OldAnn As ACCESSIBLEIMAGELib.annotation
        Dim NewAnn As ACCESSIBLEIMAGELib.annotation
        Dim nAnchorSize As Short
        Dim nAnchorOrder As Short
        Dim AnnLeft As Integer
        Dim AnnTop As Integer
        Dim AnnRight As Integer
        Dim AnnBottom As Integer
        Dim th As Integer
        Dim Tl As Integer
        Dim b As Integer
        Dim r As Integer
        Dim bUseLargeAnchors As Boolean
        Dim bBubbleNote As Boolean

        Dim AnchorImage As System.Drawing.Image = Nothing

        On Error GoTo ErrProc

        bUseLargeAnchors = GetAnchorSize() = ANCHORSIZE_LARGE
        bBubbleNote = False

        'GET THE POSITION TO PUT THE ANCHOR
        If bNote Then
            ' For notes, the note's text decides whether it is a bubble note, which changes its
            ' colors and keeps its offsets unscaled.
            AnnPos = GetNoteNumFromID(DocIndex, nAnnID)
            bBubbleNote = noteIsBubbleNote(Document(DocIndex).GetNoteText(AnnPos))
            ' The absolute value of the note's stored position is converted to a virtual text
            ' index and then to image coordinates in Tl and th.
            TextPositionInImage(DocIndex, VirIndexFromOCRIndex(Math.Abs(Document(DocIndex).GetNotePosition(AnnPos)), 0), Tl, th)
        Else
            ' Sound anchors are looked up by number for the position check but are stored and
            ' replaced by ID.
            AnnPos = GetSoundNumFromID(DocIndex, nAnnID)
            OldAnn = Document(DocIndex).GetSoundObject(nAnnID) 'THIS SOUND CLIP
            If Not OldAnn Is Nothing Then
                OldAnn.GetImagePosition(Tl, th, r, b)
                ' Large anchors are centred, so the point moves to the stamp's centre; e.g. a
                ' stamp from (100,200) to (164,264) gives (132,232).
                If bUseLargeAnchors Then
                    Tl = Tl + (r - Tl) / 2
                    th = th + (b - th) / 2
                Else
                    Tl = Tl
                    th = th
                End If
            End If
            ' Selected sounds use the highlighted stamp image.
            If bSelected Then
                If bUseLargeAnchors Then
                    AnchorImage = frmInvisibleControls.LargeAnchors.Images("ModUISoundSelected.png")
                Else
                    AnchorImage = frmInvisibleControls.SmallAnchors.Images("ModUISoundSelected.png")
                End If
            Else
                If bUseLargeAnchors Then
                    AnchorImage = frmInvisibleControls.LargeAnchors.Images("ModUISound.png")
                Else
                    AnchorImage = frmInvisibleControls.SmallAnchors.Images("ModUISound.png")
                End If
            End If
        End If


        'ASSURE ANCHOR HAS A VALID POSITION
        If AnnPos < 1 Then Exit Sub
        With Document(DocIndex)


            Dim annRightBump As Short = 0
            Dim annLeftBump As Short = 0
            Dim annTopBump As Short = 0
            ' Note anchors are offset 8 pixels left and right and 12 up from the text point; large
            ' anchors double these unless the note is a bubble note. Sound anchors use no offset.
            If bNote Then
                annRightBump = 8
                annLeftBump = 8
                annTopBump = 12
            End If
            If bUseLargeAnchors And Not bBubbleNote Then
                annRightBump *= 2
                annLeftBump *= 2
                annTopBump *= 2
            End If

            'DO NOT ALLOW PART OF ANCHOR TO EXTRUDE OFF TOP OF IMAGE
            If (th - annTopBump) < 0 Then
                ' Clamping example: a note at th 5 with offset 12 moves to th 12, so the anchor
                ' top lands at 0 rather than above the image.
                th = annTopBump
                'DO NOT ALLOW PART OF ANCHOR TO EXTRUDE OFF BOTTOM OF IMAGE
            ElseIf (th + annTopBump) > ImageHeight(.ImageControl) Then
                th = ImageHeight(.ImageControl) - annTopBump
            End If

            'DO NOT ALLOW PART OF ANCHOR TO EXTRUDE OFF LEFT OF IMAGE
            If (Tl - annLeftBump) < 0 Then
                Tl = annLeftBump
                'DO NOT ALLOW PART OF ANCHOR TO EXTRUDE OFF RIGHT OF IMAGE
            ElseIf (Tl + annRightBump) > ImageWidth(.ImageControl) Then
                Tl = ImageWidth(.ImageControl) - annRightBump
            End If

            'GET COORDS OF ANCHOR
            AnnTop = th - annTopBump
            AnnLeft = Tl - annLeftBump

            ' From here the square is built as in ImgControlCreateAnchor, starting at the offset
            ' point.
            nAnchorOrder = GetFootnoteAnchorDimension(DocIndex)
            nAnchorSize = nAnchorOrder

            AnnRight = AnnLeft + nAnchorSize
            AnnBottom = AnnTop + nAnchorOrder

            'LINE UP THE MIDDLE OF THE ANCHOR
            If bUseLargeAnchors Then
                AnnTop = CInt(AnnTop - (nAnchorOrder / 2))
                AnnLeft = CInt(AnnLeft - (nAnchorSize / 2))
                AnnBottom = CInt(AnnBottom - (nAnchorOrder / 2))
                AnnRight = CInt(AnnRight - (nAnchorSize / 2))
            End If

            If bNote Then
                'DELETE OLD ANCHOR
                NewAnn = .GetNoteObject(AnnPos)
                ' The note's text is saved before its label is deleted and copied onto the new
                ' label.
                Dim s As String = NewAnn.Text
                .ImageControl.DeleteAnnotation(NewAnn)
                NewAnn = Nothing
                .SetNoteObject(AnnPos, Nothing)
                NewAnn = .ImageControl.CreateLabelAnnotation(False)
                NewAnn.Font.Bold = True
                If bUseLargeAnchors Then
                    NewAnn.Font.Size = 12
                Else
                    NewAnn.Font.Size = 6
                End If
                ' Bubble notes get an opaque borderless label whose background turns red when
                ' selected; other notes stay transparent with a border and switch their text
                ' between red and black.
                If bBubbleNote Then
                    If bSelected Then
                        NewAnn.BackColor = RGB(255, 0, 0)
                        SetEditAnnForeColor(NewAnn, GetColor(OLDVBSIZEALL))
                    Else
                        SetEditAnnBackColor(NewAnn, GetColor(5))
                        SetEditAnnForeColor(NewAnn, GetColor(OLDVBSIZEALL))
                    End If
                    NewAnn.SetProperty("Transparent", False)
                    NewAnn.SetProperty("Border", False)
                    NewAnn.SetProperty("Draggable", False)
                Else
                    If bSelected Then
                        NewAnn.ForeColor = RGB(255, 0, 0)
                    Else
                        NewAnn.ForeColor = RGB(0, 0, 0)
                    End If
                    NewAnn.SetProperty("Transparent", True)
                    NewAnn.SetProperty("Border", True)
                    NewAnn.SetProperty("Draggable", False)
                End If

                NewAnn.Text = s

                'SAVE THE NEW ANCHOR
                .SetNoteObject(AnnPos, NewAnn)

            Else


                'DELETE OLD ANCHOR
                OldAnn = .GetSoundObject(nAnnID)
                If Not OldAnn Is Nothing Then
                    .ImageControl.DeleteAnnotation(OldAnn)
                End If
                .SetSoundObject(nAnnID, Nothing)
                'SOUND
                NewAnn = .ImageControl.CreateStampAnnotation(AnchorImage)
                ' The sound object slot was cleared before creating the new stamp and is now
                ' pointed at it.
                .SetSoundObject(nAnnID, NewAnn)

            End If
            ' Both branches leave the new annotation in NewAnn for the shared Move and Show.
            NewAnn.Move(AnnLeft, AnnTop, AnnRight, AnnBottom)
            NewAnn.Show(True)

            ' Selecting an anchor removes the image selection.
            If bSelected Then
                .RemoveImageSelection()
            End If

        End With

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::ImgControlSelectAnchor()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Asks each non-deleted document, from index 1 up to the Document array's upper bound, to
    ''' refresh its sticky and text note fonts and colors. UBound is read under Resume Next so an
    ''' unallocated array counts as no documents.
    ''' </summary>
    Public Sub TriggerStickyNoteFontAndColorChange()


        On Error GoTo ErrProc

        Dim i As Integer

        'OBTAIN COUNT OF OPEN DOCUMENTS
        i = 0
        On Error Resume Next
        i = UBound(Document)
        If Err.Number <> 0 Then
            i = 0
        End If
        On Error GoTo ErrProc

        'MAKE CALLS TO EACH OPEN DOCUMENTS
        If i < 1 Then
            Exit Sub
        End If
        Dim DocIdx As Integer
        For DocIdx = 1 To i
            If Not DocState(DocIdx).Deleted Then
                Document(DocIdx).UpdateStickyOrTextNoteFontAndColor()
            End If
        Next

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::TriggerStickyNoteFontAndColorChange")
        Resume Next

    End Sub
    Public Sub LoadNoteOptionsFromUserPrefs()
        'STICKY NOTES : KEEP A LOCAL VERSION OF THE SETTINGS

        On Error GoTo ErrProc

        'STICKY NOTE PREFS
        sStickyAnnFontName = GetFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueFont, DEF_EDIT_ANN_FONT)
        nStickyAnnFontSize = GetIntFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueSize, DEF_EDIT_ANN_SIZE)
        bStickyAnnFontBold = GetBoolFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueBold, DEF_EDIT_ANN_BOLD)
        bStickyAnnFontItalic = GetBoolFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueItalic, DEF_EDIT_ANN_ITALIC)
        oStickyAnnForeColor = GetIntFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueFore, DEF_STICKY_ANN_FORE)
        oStickyAnnBackColor = GetIntFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueBack, DEF_EDIT_ANN_BACK)
        sStickyAnnReadingOrder = GetFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueOrder, DEF_STICKY_ANN_READING_ORDER)
        nStickyAnnInitialWidth = GetIntFromPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueInitWidth, DEF_STICKY_ANN_INIT_WIDTH)

        'TEXT NOTE PREFS
        sTextAnnFontName = GetFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueFont, DEF_EDIT_ANN_FONT)
        nTextAnnFontSize = GetIntFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueSize, DEF_EDIT_ANN_SIZE)
        bTextAnnFontBold = GetBoolFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueBold, DEF_EDIT_ANN_BOLD)
        bTextAnnFontItalic = GetBoolFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueItalic, DEF_EDIT_ANN_ITALIC)
        oTextAnnForeColor = GetIntFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueFore, DEF_TEXT_ANN_FORE)
        sTextAnnReadingOrder = GetFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueOrder, DEF_TEXT_ANN_READING_ORDER)
        nTextAnnInitialWidth = GetIntFromPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueInitWidth, DEF_TEXT_ANN_INIT_WIDTH)

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::LoadNoteOptionsFromUserPrefs()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Writes the in-memory defaults back; numbers and booleans are stored as strings through CStr,
    ''' e.g. "12" and "True".
    ''' </summary>
    Public Sub SaveNoteOptionsToUserPrefs()

        On Error GoTo ErrProc

        'STICKY NOTE PREFS
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueFont, sStickyAnnFontName)
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueSize, CStr(nStickyAnnFontSize))
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueBold, CStr(bStickyAnnFontBold))
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueItalic, CStr(bStickyAnnFontItalic))
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueFore, CStr(oStickyAnnForeColor))
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueBack, CStr(oStickyAnnBackColor))
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueOrder, sStickyAnnReadingOrder)
        SaveToPrefFile(strRegStickyNoteKeyName, strRegStickyNoteKeyValueInitWidth, CStr(nStickyAnnInitialWidth))

        'TEXT NOTE PREFS
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueFont, sTextAnnFontName)
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueSize, CStr(nTextAnnFontSize))
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueBold, CStr(bTextAnnFontBold))
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueItalic, CStr(bTextAnnFontItalic))
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueFore, CStr(oTextAnnForeColor))
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueOrder, sTextAnnReadingOrder)
        SaveToPrefFile(strRegTextNoteKeyName, strRegTextNoteKeyValueInitWidth, CStr(nTextAnnInitialWidth))

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SaveNoteOptionsToUserPrefs()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Changes only the in-memory default; it reaches the preference file when
    ''' SaveNoteOptionsToUserPrefs runs.
    ''' </summary>
    Public Sub SetStickyAnnFontName(ByVal sFontName As String)

        'SET THE NEW FONT NAME FOR NEW STICKY NOTES
        On Error GoTo ErrProc

        sStickyAnnFontName = sFontName

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnFontName()")
        Resume Next

    End Sub
    Public Function GetStickyAnnFontName() As String
        'RETRIEVE THE  FONT NAME FOR NEW STICKY NOTES
        On Error GoTo ErrProc
        GetStickyAnnFontName = sStickyAnnFontName
        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnFontName()")
        Resume Next

    End Function
    Public Sub SetTextAnnFontName(ByVal sFontName As String)

        'SET THE NEW FONT NAME FOR NEW TEXT NOTES
        On Error GoTo ErrProc

        sTextAnnFontName = sFontName

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetTextAnnFontName()")
        Resume Next

    End Sub

    Public Function GetTextAnnFontName() As String
        'RETRIEVE THE FONT NAME FOR NEW TEXT NOTES

        On Error GoTo ErrProc

        GetTextAnnFontName = sTextAnnFontName

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetTextAnnFontName()")
        Resume Next

    End Function

    Public Sub SetStickyAnnFontSize(ByVal nSize As Short)

        'SET THE NEW FONT SIZE FOR NEW STICKY NOTES
        On Error GoTo ErrProc

        nStickyAnnFontSize = nSize

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnFontSize()")
        Resume Next

    End Sub
    Public Function GetStickyAnnFontSize() As Short
        'RETRIEVE THE FONT SIZE FOR NEW STICKY NOTES

        On Error GoTo ErrProc

        GetStickyAnnFontSize = nStickyAnnFontSize

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnFontSize()")
        Resume Next

    End Function
    Public Function GetStickyAnnReadingOrder() As String
        Return sStickyAnnReadingOrder
    End Function
    Public Sub SetStickyAnnReadingOrder(ByVal sNewValue As String)
        sStickyAnnReadingOrder = sNewValue
    End Sub

    Public Sub SetTextAnnFontSize(ByVal nSize As Short)

        'SET THE NEW FONT SIZE FOR NEW TEXT NOTES
        On Error GoTo ErrProc

        nTextAnnFontSize = nSize

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetTextAnnFontSize()")
        Resume Next

    End Sub
    Public Function GetTextAnnFontSize() As Short
        'RETRIEVE THE FONT SIZE FOR NEW TEXT NOTES

        On Error GoTo ErrProc

        GetTextAnnFontSize = nTextAnnFontSize

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetTextAnnFontSize()")
        Resume Next

    End Function

    Public Sub SetStickyAnnFontBold(ByVal bBold As Boolean)


        On Error GoTo ErrProc

        'SET WHETHER OR NOT NEW STICKY NOTES ARE BOLD FONT
        bStickyAnnFontBold = bBold

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnFontBold()")
        Resume Next

    End Sub
    Public Function GetStickyAnnFontBold() As Boolean


        On Error GoTo ErrProc

        'RETRIEVE HOW NEW STICKY NOTES WILL APPEAR WRT BOLD FONT
        GetStickyAnnFontBold = bStickyAnnFontBold

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnFontBold()")
        Resume Next

    End Function
    Public Sub SetTextAnnFontBold(ByVal bBold As Boolean)


        On Error GoTo ErrProc

        'SET WHETHER OR NOT NEW TEXT NOTES ARE BOLD FONT
        bTextAnnFontBold = bBold

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetTextAnnFontBold()")
        Resume Next

    End Sub
    Public Function GetTextAnnFontBold() As Boolean


        On Error GoTo ErrProc

        'RETRIEVE HOW NEW TEXT NOTES WILL APPEAR WRT BOLD FONT
        GetTextAnnFontBold = bTextAnnFontBold

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetTextAnnFontBold()")
        Resume Next

    End Function

    Public Sub SetStickyAnnFontItalic(ByVal bItalic As Boolean)


        On Error GoTo ErrProc

        'SET WHETHER OR NOT NEW STICKY NOTES ARE ITALIC FONT
        bStickyAnnFontItalic = bItalic

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnFontItalic()")
        Resume Next

    End Sub
    Public Function GetStickyAnnFontItalic() As Boolean


        On Error GoTo ErrProc

        'RETRIEVE HOW NEW STICKY NOTES WILL APPEAR WRT ITALIC FONT
        GetStickyAnnFontItalic = bStickyAnnFontItalic

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnFontItalic()")
        Resume Next

    End Function
    Public Sub SetTextAnnFontItalic(ByVal bItalic As Boolean)


        On Error GoTo ErrProc

        'SET WHETHER OR NOT NEW TEXT NOTES ARE ITALIC FONT
        bTextAnnFontItalic = bItalic

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetTextAnnFontItalic()")
        Resume Next

    End Sub
    Public Function GetTextAnnFontItalic() As Boolean


        On Error GoTo ErrProc

        'RETRIEVE HOW NEW TEXT NOTES WILL APPEAR WRT ITALIC FONT
        GetTextAnnFontItalic = bTextAnnFontItalic

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetTextAnnFontItalic()")
        Resume Next

    End Function

    Public Sub SetStickyAnnForeColor(ByVal ncolor As Short)


        On Error GoTo ErrProc

        'SET THE TEXT COLOR FOR NEW STICKY NOTES
        oStickyAnnForeColor = ncolor

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnForeColor()")
        Resume Next

    End Sub

    Public Function GetStickyAnnForeColor() As Short


        On Error GoTo ErrProc

        'RETRIEVE THE TEXT COLOR FOR NEW STICKY NOTES
        GetStickyAnnForeColor = oStickyAnnForeColor

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnForeColor()")
        Resume Next

    End Function


    Public Sub SetTextAnnForeColor(ByVal ncolor As Short)


        On Error GoTo ErrProc

        'SET THE TEXT COLOR FOR NEW TEXT NOTES
        oTextAnnForeColor = ncolor

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetTextAnnForeColor()")
        Resume Next

    End Sub

    Public Function GetTextAnnForeColor() As Short


        On Error GoTo ErrProc

        'RETRIEVE THE TEXT COLOR FOR NEW TEXT NOTES
        GetTextAnnForeColor = oTextAnnForeColor

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetTextAnnForeColor()")
        Resume Next

    End Function

    Public Function GetTextAnnReadingOrder() As String
        Return sTextAnnReadingOrder
    End Function
    Public Sub SetTextAnnReadingOrder(ByVal sNewValue As String)
        sTextAnnReadingOrder = sNewValue
    End Sub

    Public Sub SetStickyAnnBackColor(ByVal ncolor As Short)


        On Error GoTo ErrProc

        'SET THE BACKGROUND COLOR FOR NEW STICKY NOTES
        oStickyAnnBackColor = ncolor

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetStickyAnnBackColor()")
        Resume Next

    End Sub

    Public Function GetStickyAnnBackColor() As Short

        On Error GoTo ErrProc

        'RETREIVE THE BACKGROUND COLOR FOR NEW STICKY NOTES
        GetStickyAnnBackColor = oStickyAnnBackColor

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetStickyAnnBackColor()")
        Resume Next

    End Function

    Public Sub SetImageControlBackColor(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal newColor As System.Drawing.Color)

        On Error GoTo ErrProc

        ImgControl.BackColor = newColor

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetImageControlBackColor")
        Resume Next

    End Sub

    ''' <summary>
    ''' Halves the control's picture by round-tripping it through two temporary TIFFs and
    ''' HalveColorFile, e.g. 2550 x 3300 at 300 DPI becomes 1275 x 1650 at 150 DPI, then reloads the
    ''' result and deletes both files.
    ''' </summary>
    Public Sub ImgControlHalveDPI(ByVal ImageControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl)

        On Error GoTo ErrProc

        Dim tmpInFile As String = CreateTempFileName("tif")
        ImageControl.SaveToTIFF(tmpInFile)
        Dim tmpOutFile As String = CreateTempFileName("tif")
        HalveColorFile(tmpInFile, tmpOutFile)
        ImageControl.SetPictureFromFile(tmpOutFile)
        SafeKill(tmpInFile)
        SafeKill(tmpOutFile)
        Exit Sub

ErrProc:
        OCR.Assert(False, "Imaging::SetImageControlBackColor")
        Resume Next
    End Sub


    ''' <summary>
    ''' Converts a document's old-format color pages to the JPEG format. The user setting
    ''' ColorConvert controls it: "no" skips, "yes" converts without asking, anything else asks
    ''' first. Only editable documents with at least one page marked ContainsColorInfo are touched;
    ''' for each such page the picture is recompressed as a page JPEG, the page flags are switched,
    ''' and non-highlight note positions are halved.
    ''' </summary>
    Public Sub ConvertV6ColorToV7Color(ByVal DocIndex As Short)
        Dim i As Integer
        Dim iLastPage As Integer
        Dim nNotes As Short
        Dim nNote As Short
        Dim x As Short
        Dim y As Short
        Dim msg As String
        Dim title As String
        Dim msgStyle As Integer
        Dim ColorConvertFlag As String

        On Error GoTo ErrProc

        ColorConvertFlag = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\User", "ColorConvert", False, True, False, False)

        If StrComp(ColorConvertFlag, "no", CompareMethod.Text) = 0 Then
            Exit Sub
        End If

        With Document(DocIndex)
            If Not .IsEditable Then
                Exit Sub
            End If
            iLastPage = .CurrentPage.PageNumber
            Dim lastIndex As Integer = .CurrentSection.Pages.count

            ' First find out if there are any color pages in this document.  Don't treat
            ' this as a modification to the document
            For i = 1 To lastIndex
                ' When no page matches, the loop finishes with i one past lastIndex, which the
                ' next test uses to leave without marking the document changed.
                If .CurrentSection.Pages(i).ContainsColorInfo Then
                    Exit For
                End If
            Next i
            If i > lastIndex Then
                Exit Sub
            End If

            If StrComp(ColorConvertFlag, "yes", CompareMethod.Text) <> 0 Then
                title = GetMsg(8859)        '"ERROR - image placement"
                msg = GetMsg(8857)  '"Some versions of Welnemex 3000 REQUIRE annotated image images be converted to a new format in order to work." &
                '"If you do not convert them, you will not see the annotations."
                msgStyle = vbQuestion
                If DALNELIOBox(msg, title, vbYesNo, msgStyle, False) <> vbYes Then
                    Exit Sub
                End If
            End If
            msg = GetMsg(8861)      '"Converting image in Version 6 format to Version 7 format."
            UpdateStatusDisplay(msg)
            ' bLockStatusText keeps the conversion message on the status bar until the end.
            bLockStatusText = True
            WaitPointers()
            ' DoEvents lets the message and wait cursor appear before the long loop.
            Application.DoEvents()


            For i = 1 To lastIndex
                If .CurrentSection.Pages(i).ContainsColorInfo Then
                    ' GoToPage loads the page into the document so CurrentPage and ImageControl
                    ' refer to it.
                    GoToPage(DocIndex, i, False, False)
                    frmInvisibleControls.BackgroundImageControl.Clear()
                    ' The page's text picture is staged in the background control, from CPC data
                    ' or a temporary file; a CPC decode error shows a message and ends the
                    ' conversion loop.
                    If .CurrentPage.TextPictureIsCPC Then
                        On Error Resume Next
                        frmInvisibleControls.BackgroundImageControl.ComPict = .CurrentPage.DecompressCPCTextBitmapToPicture
                        If Err.Number <> 0 Then
                            DALNELIOBox(GetMsg(8863), "NADANADA", MB_OK, -1, False)      '"Error reading a picture file."
                            Exit For
                        End If
                        On Error GoTo ErrProc
                    Else
                        Dim strPictureFile As String = .CurrentPage.CopyTextPictureFromPage  'files experiencing problems are NOT TIFF, AND NOT CPC
                        frmInvisibleControls.BackgroundImageControl.SetPictureFromFile(strPictureFile)
                        SafeKill(strPictureFile)
                    End If

                    ' A display picture of 300 DPI or more is halved before compression, so the
                    ' stored JPEG is at half resolution.
                    If .ImageControl.PictureOriginalDPI >= 300 Then
                        ImgControlHalveDPI(.ImageControl)
                    End If

                    'COMPRESS THIS IMAGE
                    ColorProcessorCompressImage(DocIndex, frmInvisibleControls.BackgroundImageControl, .ImageControl, OCR.OcrPage(.NumOcrPage), .CurrentPage)

                    'CLEAR THE COLOR IMAGE
                    frmInvisibleControls.BackgroundImageControl.Clear()

                    ' The flags are switched after compression so the page is treated as a JPEG
                    ' color page from now on.
                    .CurrentSection.Pages(i).ContainsColorInfo = False
                    .CurrentSection.Pages(i).ContainsColorJPEG = True

                    StampPageVersion(DocIndex, i)

                    nNotes = .GetNumNotes()
                    For nNote = 1 To nNotes
                        If .GetNoteType(nNote) <> ANNOBJ_TYPE_HIGHLIGHT Then
                            ' Note top and left are halved to match the halved picture and packed
                            ' into one number as top * 32768 + left; e.g. top 1000 and left 600
                            ' give 500 * 32768 + 300 = 16,384,300.
                            y = CShort(.GetNoteTop(nNote))
                            x = CShort(.GetNoteLeft(nNote))
                            .SetNoteTopLeft(nNote, (y \ 2) * 32768 + (x \ 2))
                        End If
                    Next

                    ' CacheHSN(False) follows the note changes on each converted page.
                    .CacheHSN(False)
                End If
            Next

            ' Returns to the page that was current before conversion.
            GoToPage(DocIndex, iLastPage, True, False)

            ClearStatusDisplay()
            .MarkDirty()

        End With

        ' The file version is stamped once the pages have been converted.
        StampFileVersion(DocIndex)

        bLockStatusText = False
        ClearStatusDisplay()

        ActivePointers()

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::ConvertV6ColorToV7Color()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Ratio of DPI_SCREEN (75) to the screen's DPI: 0.78125 at 96 DPI, 0.625 at 120 DPI.
    ''' </summary>
    Private Function GetZoomScale() As Double

        On Error GoTo ErrProc

        GetZoomScale = DPI_SCREEN / GetScreenDPI()

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetZoomScale()")
        Resume Next

    End Function

    ''' <summary>
    ''' Reads LOGPIXELSY from the desktop device context (window handle 0) and releases it again.
    ''' </summary>
    Private Function GetScreenDPI() As Short
        Dim hdc As Integer

        On Error GoTo ErrProc

        hdc = GetDC(0)
        GetScreenDPI = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetScreenDPI()")
        Resume Next

    End Function

    Public Function GetAnchorSize() As Short


        On Error GoTo ErrProc

        GetAnchorSize = nAnchorSize

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetAnchorSize()")
        Resume Next

    End Function
    ''' <summary>
    ''' Stores the anchor size in memory and in the preferences file; existing anchors are not
    ''' redrawn here.
    ''' </summary>
    Public Sub SetAnchorSize(ByVal nNewSize As Short)

        On Error GoTo ErrProc

        nAnchorSize = nNewSize

        'SAVE SIZE TO PREFERENCES FILE
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "AnchorSize", CStr(nNewSize))


        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetAnchorSize()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Samples the clicked pixel's color, lets the confirmation form validate it, closes that form,
    ''' and when confirmed fills the selection with the color through SetRectColor.
    ''' </summary>
    Public Sub FinishColorPick(ByVal DocTag As Short, ByVal X As Integer, ByVal Y As Integer)

        On Error GoTo ErrProc

        Dim RGBcolor As Integer
        Dim bConfirm As Boolean

        RGBcolor = GetPixelColor(DocTag, X, Y)

        bConfirm = frmConfirmColorPick.ValidateSelection(RGBcolor)

        'CLOSE GRAY WINDOW
        frmConfirmColorPick.Close()

        If Not bConfirm Then
            Exit Sub
        End If

        SetRectColor(DocTag, RGBcolor)

        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::FinishColorPick()")
        Resume Next

    End Sub

    Private Function GetPixelColor(ByVal DocTag As Short, ByVal X As Integer, ByVal Y As Integer) As Integer

        On Error GoTo ErrProc

        GetPixelColor = Document(DocTag).ImageControl.GetPixelColor(X, Y)

        Exit Function
ErrProc:
        OCR.Assert(False, "Imaging::GetPixelColor()")
        Resume Next

    End Function


    ''' <summary>
    ''' Fills the selected rectangle with a color and saves the change to the page. The global
    ''' selection corners are clamped into the image first and stay clamped. In color display the
    ''' fill is also made on the page's staged picture, which is saved back and recompressed to a
    ''' JPEG; otherwise the text picture is saved. Finally it checks whether the area touches
    ''' recognised words and offers to re-recognise the page.
    ''' </summary>
    Public Sub SetRectColor(ByVal DocTag As Short, ByVal color As Integer)

        'This sub is called from frmConfirmColorPick confirmation
        Dim PageNumber As Integer
        Dim i As Short
        Dim page As OCRINTERFACELib.PAGE
        Dim bSwapped As Boolean
        Dim bOverlap As Boolean
        Dim DispRct As OCR.Rect
        Dim DispWord As OCR.VWord
        Dim wordIdx As Integer
        Dim wordCount As Integer
        Dim title As String
        Dim pgMsg As String
        Dim colorPath As String

        On Error GoTo ErrProc

        'A SELECTION MUST EXIST
        If Document(DocTag).objRubberBand Is Nothing Then Exit Sub

        ' Wait pointers go on after the rubber-band check and are restored at the end.
        Call WaitPointers()

        ' Each corner is clamped to 0..width and 0..height; the globals themselves change, so
        ' later callers see the clamped corners.
        If cImageSelectionPointA.X < 0 Then
            cImageSelectionPointA.X = 0
        End If
        If cImageSelectionPointA.Y < 0 Then
            cImageSelectionPointA.Y = 0
        End If
        If cImageSelectionPointA.X > ImageWidth(Document(DocTag).ImageControl) Then
            cImageSelectionPointA.X = ImageWidth(Document(DocTag).ImageControl)
        End If
        If cImageSelectionPointA.Y > ImageHeight(Document(DocTag).ImageControl) Then
            cImageSelectionPointA.Y = ImageHeight(Document(DocTag).ImageControl)
        End If
        If cImageSelectionPointB.X < 0 Then
            cImageSelectionPointB.X = 0
        End If
        If cImageSelectionPointB.Y < 0 Then
            cImageSelectionPointB.Y = 0
        End If
        If cImageSelectionPointB.X > ImageWidth(Document(DocTag).ImageControl) Then
            cImageSelectionPointB.X = ImageWidth(Document(DocTag).ImageControl)
        End If
        If cImageSelectionPointB.Y > ImageHeight(Document(DocTag).ImageControl) Then
            cImageSelectionPointB.Y = ImageHeight(Document(DocTag).ImageControl)
        End If
        ' The display control is filled first, in display coordinates.
        Document(DocTag).ImageControl.SetBitmapRectangle(cImageSelectionPointA.X, cImageSelectionPointA.Y, cImageSelectionPointB.X, cImageSelectionPointB.Y, color)

        If Document(DocTag).bDisplayingColor Then
            'LOAD THE COLOR BITMAP TO THE INVISIBLE CONTROL
            With Document(DocTag)
                PageNumber = .CurrentPage.PageNumber
                frmInvisibleControls.BackgroundImageControl.Clear()
                If .CurrentPage.TextPictureIsCPC Then
                    On Error Resume Next
                    frmInvisibleControls.BackgroundImageControl.ComPict = .CurrentPage.DecompressCPCTextBitmapToPicture
                    If Err.Number <> 0 Then
                        pgMsg = LocaleModule.GetMsg(8863)      '"Error reading a picture file."
                        title = "NADANADA"
                        DALNELIOBox(pgMsg, title, MB_OK, -1, False)
                    End If
                    On Error GoTo ErrProc
                Else
                    colorPath = .CurrentPage.CopyTextPictureFromPage 'files experiencing problems are NOT TIFF, AND NOT CPC
                    frmInvisibleControls.BackgroundImageControl.SetPictureFromFile(colorPath)
                    SafeKill(colorPath)
                End If

                'IF THE COLOR FILE IS HALF DPI, SCALE UP THE SELECTION
                If Document(DocTag).bDisplaying150DPIColor Then
                    ' The staged picture is at full resolution while a 150 DPI color display is
                    ' half size, so corners are doubled: (100,40) becomes (200,80).
                    frmInvisibleControls.BackgroundImageControl.SetBitmapRectangle(cImageSelectionPointA.X * 2, cImageSelectionPointA.Y * 2, cImageSelectionPointB.X * 2, cImageSelectionPointB.Y * 2, color)
                Else
                    frmInvisibleControls.BackgroundImageControl.SetBitmapRectangle(cImageSelectionPointA.X, cImageSelectionPointA.Y, cImageSelectionPointB.X, cImageSelectionPointB.Y, color)
                End If

                ' The edited staged picture is saved to a temporary TIFF and copied into the page
                ' as its text picture.
                colorPath = CreateTempFileName("tif")
                frmInvisibleControls.BackgroundImageControl.SaveToTIFF(colorPath)
                .CurrentPage.CopyTextPictureToPage(colorPath, True)
                ' As in ConvertV6ColorToV7Color, a display picture of 300 DPI or more is halved
                ' before being compressed into the page JPEG.
                If .ImageControl.PictureOriginalDPI >= 300 Then
                    ImgControlHalveDPI(.ImageControl)
                End If

                'COMPRESS THIS IMAGE
                ColorProcessorCompressImage(DocTag, frmInvisibleControls.BackgroundImageControl, .ImageControl, OCR.OcrPage(.NumOcrPage), .CurrentPage)

                'CLEAR THE COLOR IMAGE
                frmInvisibleControls.BackgroundImageControl.Clear()
                .CurrentSection.Pages(PageNumber).ContainsColorInfo = False
                .CurrentSection.Pages(PageNumber).ContainsColorJPEG = True
                StampPageVersion(DocTag, PageNumber)

            End With
        Else
            ' Without color display only the text picture is saved from the display control.
            SaveTextPictureToCurrentPage(DocTag)
        End If
        Document(DocTag).MarkDirty()

        'DETECT WHETHER THE RECOLORED AREA OVERLAPS ANY RECOGNIZED WORD ON THE PAGE
        i = Document(DocTag).NumOcrPage
        ' The word check uses the document's OCR page; without one no question is asked.
        page = OCR.OcrPage(i)

        If page IsNot Nothing Then
            wordCount = OCR.VirWordCount(DocTag, page)
            bOverlap = False
            bSwapped = False
            wordIdx = 1
            If wordCount >= 1 Then
                ' bOverlap also ends the loop once the last word has been checked, while bSwapped
                ' records whether a word really overlapped.
                Do Until bOverlap
                    DispWord = OCR.VirGetWordN(DocTag, page, wordIdx)
                    'GET THE BOUNDARY RECT
                    DispRct.top = cImageSelectionPointA.Y
                    ' The selection rectangle is rebuilt for each word and doubled for 150 DPI
                    ' color display, as for the staged picture.
                    DispRct.bottom = cImageSelectionPointB.Y
                    DispRct.left = cImageSelectionPointA.X
                    DispRct.right = cImageSelectionPointB.X
                    If Document(DocTag).bDisplaying150DPIColor Then
                        DispRct.top *= 2
                        DispRct.bottom *= 2
                        DispRct.left *= 2
                        DispRct.right *= 2
                    End If
                    If RectsOverlap(DispRct, DispWord.vRect) Then
                        bOverlap = True
                        bSwapped = True
                    End If
                    wordIdx = wordIdx + 1
                    If wordIdx > wordCount Then
                        bOverlap = True
                    End If
                Loop
            End If
        End If
        page = Nothing

        'OFFER TO RE-RECOGNIZE THE PAGE
        If bSwapped Then
            ' Only an overlap with a recognised word leads to the re-recognition question.
            title = LocaleModule.GetMsg(8840)
            pgMsg = LocaleModule.GetMsg(8856)
            If DALNELIOBox(pgMsg, title, vbYesNo, vbQuestion, False) = vbYes Then
                Document(DocTag).ReRecognizeCurrentPage()
            End If
        End If
        'CLEAR SELECTIONS AND GO TO GRAPHIC MODE
        ExitImageAnimationModes(DocTag)
        ' Selection and rubber-band mode were ended by ExitImageAnimationModes just before.
        Call ActivePointers()
        Exit Sub
ErrProc:
        OCR.Assert(False, "Imaging::SetRectColor()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Prepares a black-and-white version of a grey or color image. Any input other than 1 bit per
    ''' pixel first gets a half-size JPEG copy stored in the page (2550 x 3300 becomes 1275 x 1650);
    ''' errors in that step are swallowed after the bitmaps are disposed. Then 24-bit input is
    ''' thresholded at gColorThreshold and 8-bit input with a block threshold into a temporary TIFF
    ''' named in strOutName, returning True; other depths return False.
    ''' </summary>
    Public Function CompressIfGrayScale( _
            ByVal strFName As String, _
            ByRef strOutName As String, _
            ByVal nColorDepth As Short, _
            ByVal objPage As Object) As Boolean

        If nColorDepth <> 1 Then
            strOutName = GetUniqueTempFileName("KESBW", "jpg")
            Dim bmp As Bitmap = Nothing
            Dim newImage As Bitmap = Nothing
            Try
                bmp = DirectCast(Bitmap.FromFile(strFName), Bitmap)
                ' Figure out the ratio
                Dim ratioX As Double = CDbl(bmp.Width) / 2.0
                ' Halving uses CInt, which rounds halves to even: a width of 2551 gives 1276.
                Dim ratioY As Double = CDbl(bmp.Height) / 2.0
                ' New width and height based on aspect ratio
                Dim newWidth As Integer = CInt(ratioX)
                Dim newHeight As Integer = CInt(ratioY)
                newImage = New Bitmap(newWidth, newHeight)

                ' Draws the image in the specified size with quality mode set to HighQuality
                Dim g = Graphics.FromImage(newImage)
                ' High-quality smoothing, bicubic interpolation and pixel offset are set for the
                ' reduced drawing.
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.DrawImage(bmp, New Rectangle(0, 0, newImage.Width, newImage.Height))
                g.Dispose()

                newImage.Save(strOutName, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' The JPEG is stored with its dimensions; strOutName is replaced afterwards for 8
                ' and 24-bit input.
                objPage.CopyJPEGToPage(newImage.Width, newImage.Height, strOutName, True)
                newImage.Dispose()
                bmp.Dispose()
            Catch ex As Exception
                If newImage IsNot Nothing Then newImage.Dispose()
                If bmp IsNot Nothing Then bmp.Dispose()
            End Try
        End If

        If nColorDepth = 8 Or nColorDepth = 24 Then
            strOutName = GetUniqueTempFileName("KESBW", "tif")
            Dim ap As IMAGEPROCESSORLib.AUTOMATIONFILTER
            If nColorDepth = 24 Then
                ap = frmInvisibleControls.ImgProcessor.GetStaticThreshold()
                ap.Parameter("Threshold") = gColorThreshold
            Else
                ap = frmInvisibleControls.ImgProcessor.GetBlockThreshold()
            End If
            ' Only page 1 of the input is thresholded.
            ap.ProcessFilePage(strFName, 1)
            ap.SaveResult(strOutName)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Decides whether a TIFF page is split into black-and-white and color files. 8-bit pages with
    ''' BlackIsZero are treated like 24-bit; 24 or 32-bit pages at 300 DPI or more in both
    ''' directions go to SplitColor. Other pages return True with both output names empty, meaning
    ''' no split.
    ''' </summary>
    Public Function SplitIfColorFile(ByVal docIdx As Short, ByVal strInFile As String, ByVal nTiffPage As Short, ByRef strBWFile As String, ByRef strClrFile As String) As Boolean

        Dim nBPP As Short
        Dim nVertRes As Short
        Dim nHorizRes As Short
        Dim bBlackIsZero As Boolean

        TiffGetBPPandRes(strInFile, nTiffPage, nBPP, nVertRes, nHorizRes, bBlackIsZero)
        strBWFile = ""
        strClrFile = ""
        If nBPP = 8 Then
            If bBlackIsZero Then
                nBPP = 24
            End If
        End If
        If nBPP = 24 Or nBPP = 32 Then
            If nVertRes >= 300 Then
                If nHorizRes >= 300 Then
                    Return SplitColor(strInFile, nTiffPage, strBWFile, strClrFile)
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Splits a color page into a black-and-white TIFF and, on color scan stations, a color TIFF.
    ''' Multi-page input, or a page beyond the first, goes through the processor's split filter with
    ''' retries; single-page input is thresholded directly, with a GDI+ fallback and then the OCR
    ''' page's own black-and-white image, and its color file is the original at half resolution.
    ''' Returns False only when the split filter throws.
    ''' </summary>
    Public Function SplitColor(ByVal strInFile As String, ByVal nTiffPage As Short, ByRef strBWFile As String, ByRef strClrFile As String) As Boolean

        Dim nErrCount As Short
        nErrCount = 0
        strBWFile = GetUniqueTempFileName("KESNewTiff", "tif")
        If IsColorScanStation() Then
            strClrFile = GetUniqueTempFileName("KESNewTiffColor", "tif")
        Else
            strClrFile = ""
        End If

        Dim spProcessor As Object
        ' The page count is read only when nTiffPage is 1, because of OrElse.
        If nTiffPage > 1 OrElse TiffGetPageCount(strInFile) > 1 Then
            '    '**************************************************************************
            '    ' DON'T USE THE KESCONVERTER COMPONENT FOR THIS CALL. FOR SOME REASON IT
            '    ' CAUSES A SIGNIFICANT DELAY AND MEMORY LEAK
            '    ' NEED TO TRAP FOR AN ERROR HERE TOO.  THE SPLIT CAN FAIL ON SOME OF THE TIFF
            '    ' FILES FROM MCMP SCANS.
            Try
                spProcessor = frmInvisibleControls.ImgProcessor.GetSplitColor()
                Do
                    With spProcessor
                        ' The color result goes to strClrFile and the black-and-white result to
                        ' strBWFile, thresholded at gColorThreshold.
                        .Parameter("FileName") = strClrFile
                        .Parameter("Expand") = 0
                        .Parameter("Bpp") = 24
                        .Parameter("Threshold") = gColorThreshold
                        .ProcessFilePage(strInFile, nTiffPage)
                        .SaveResult(strBWFile)
                    End With
                    Dim bFile1OpenedOK As Boolean = FileExists(strBWFile)
                    OCR.Assert(bFile1OpenedOK, "SplitIfColorFile: no BW file.")
                    If strClrFile <> "" Then
                        Dim bFile2OpenedOK As Boolean = FileExists(strClrFile)
                        If Not bFile2OpenedOK Then
                            OCR.Assert(False, "SplitIfColorFile: no color file.")
                            nErrCount += 1
                            ' A missing color file repeats the whole split: attempts 1 to 4 jump
                            ' back to the loop start, and the fifth failure gives up the color
                            ' file by clearing its name while keeping the black-and-white result.
                            If nErrCount < 5 Then GoTo LoopAgain
                            strClrFile = ""
                        End If
                    End If
                    Exit Do
LoopAgain:
                Loop
            Catch ex As Exception
                OCR.Assert(False, "Error - " & ex.Message & " in SplitColor.")
                Return False
            End Try
            spProcessor = Nothing
        Else
            ' Times when this is used -
            '   - Non-multi-page color TIFF split on DSR input
            '   - Action basket color image processing
            Dim bNewApproach As Boolean = False
            ' The static threshold filter writes the black-and-white file; bNewApproach records
            ' whether it finished.
            Try
                spProcessor = frmInvisibleControls.ImgProcessor.GetStaticThreshold()
                spProcessor.Parameter("Threshold") = gColorThreshold
                spProcessor.ProcessFilePage(strInFile, nTiffPage)
                spProcessor.SaveResult(strBWFile)
                spProcessor = Nothing
                bNewApproach = True
            Catch ex As Exception
                OCR.Assert(False, "Error = " & ex.Message & " in New Approach in SplitColor.")
            End Try
            If Not bNewApproach Then
                ' When the GDI+ threshold also fails, the first OCR page's black-and-white image
                ' is saved instead and no color file is produced.
                If Not ThreshColorFile(strInFile, strBWFile) Then
                    'SAVE THE PAGE'S BW IMAGE INSTEAD OF THE THRESHOLD RESULT
                    OCR.OcrPage(1).Image.SaveBWImage(strBWFile)
                    strClrFile = ""
                    Return True
                End If
            End If
            ' The color file is the original at half resolution
            If strClrFile.Length <> 0 Then
                ' The color file is the original halved by HalveColorFile; if that fails the split
                ' still returns True without a color file.
                If Not HalveColorFile(strInFile, strClrFile) Then
                    strClrFile = ""
                    Return True
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Black-and-white conversion through GDI+: the color image is drawn into a 24-bit bitmap,
    ''' Clone converts that to 1 bit per pixel, and the result is saved as TIFF with the source
    ''' resolution. Any exception returns False.
    ''' </summary>
    Private Function ThreshColorFile(ByRef strclrFileIn As String, ByRef strBWFileOut As String) As Boolean

        Try
            Using bmpClr As Bitmap = CType(Bitmap.FromFile(strclrFileIn), Bitmap)
                Using bmpBW As New Bitmap(bmpClr.Width, bmpClr.Height, _
                System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    Dim gfx As Graphics = Graphics.FromImage(bmpBW)
                    gfx.DrawImage(bmpClr, New Rectangle(0, 0, bmpClr.Width, bmpClr.Height), _
                    0, 0, bmpClr.Width, bmpClr.Height, GraphicsUnit.Pixel)
                    bmpBW.SetResolution(bmpClr.HorizontalResolution, bmpClr.VerticalResolution)
                    bmpClr.Dispose()
                    Using bmp1bpp As Bitmap = bmpBW.Clone(New Rectangle(0, 0, bmpBW.Width, bmpBW.Height), _
                    System.Drawing.Imaging.PixelFormat.Format1bppIndexed)
                        bmp1bpp.SetResolution(bmpBW.HorizontalResolution, bmpBW.VerticalResolution)
                        bmp1bpp.Save(strBWFileOut, System.Drawing.Imaging.ImageFormat.Tiff)
                    End Using
                    bmpBW.Dispose()
                    gfx.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Writes a half-size 24-bit copy with half the resolution: 2550 x 3300 at 300 DPI becomes 1275
    ''' x 1650 at 150 DPI, so the physical size stays the same. Any exception returns False.
    ''' </summary>
    Private Function HalveColorFile(ByRef strClrFileIn As String, ByRef strClrFileOut As String) As Boolean

        Try
            Using bmpClrIn As Bitmap = CType(Bitmap.FromFile(strClrFileIn), Bitmap)
                ' Odd sizes divide to .5 and convert to Integer with round-half-to-even, e.g. 2551
                ' / 2 = 1275.5 becomes 1276.
                Using bmpClrOut As New Bitmap(bmpClrIn.Width / 2, bmpClrIn.Height / 2, _
                System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    Dim gfx As Graphics = Graphics.FromImage(bmpClrOut)
                    gfx.DrawImage(bmpClrIn, New Rectangle(0, 0, bmpClrOut.Width, bmpClrOut.Height), _
                    0, 0, bmpClrIn.Width, bmpClrIn.Height, GraphicsUnit.Pixel)
                    bmpClrOut.SetResolution(bmpClrIn.HorizontalResolution / 2, bmpClrIn.VerticalResolution / 2)
                    bmpClrIn.Dispose()
                    bmpClrOut.Save(strClrFileOut, System.Drawing.Imaging.ImageFormat.Tiff)
                    bmpClrOut.Dispose()
                    gfx.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' True when the rectangles touch or overlap, edges included. Four tests check whether an edge
    ''' of rect1 lies within rect2's span on its axis while rect1's other axis enters or straddles
    ''' rect2, and a fifth catches rect1 enclosing rect2. Example: (0,0)-(100,100) and
    ''' (50,50)-(150,150) match through the left-edge test failing but the right edge (100 within
    ''' 50..150) with the bottom edge also in range.
    ''' </summary>
    Private Function RectsOverlap(ByRef rect1 As OCR.Rect, ByRef rect2 As OCR.Rect) As Boolean


        On Error GoTo ErrProc

        RectsOverlap = False
        Dim bLeft As Boolean
        Dim bTop As Boolean
        Dim bBottom As Boolean
        Dim bRight As Boolean
        Dim b1Left As Boolean
        Dim b1Top As Boolean
        Dim b1Bottom As Boolean
        Dim b1Right As Boolean
        ' Flags for each edge of rect1 lying inside rect2's range on that axis, inclusive.
        bLeft = (rect1.left >= rect2.left) And (rect1.left <= rect2.right)
        bTop = (rect1.top >= rect2.top) And (rect1.top <= rect2.bottom)
        bBottom = (rect1.bottom >= rect2.top) And (rect1.bottom <= rect2.bottom)
        bRight = (rect1.right >= rect2.left) And (rect1.right <= rect2.right)
        ' Flags for rect1 extending beyond rect2 on each side; paired, they mean rect1 straddles
        ' rect2 on that axis.
        b1Left = (rect1.left < rect2.left)
        b1Top = (rect1.top < rect2.top)
        b1Right = (rect1.right > rect2.right)
        b1Bottom = (rect1.bottom > rect2.bottom)
        ' And binds tighter than Or, so the last term is (b1Top And b1Bottom).
        If bLeft And (bTop Or bBottom Or b1Top And b1Bottom) Then
            RectsOverlap = True
            Exit Function
        End If
        If bRight And (bTop Or bBottom Or b1Top And b1Bottom) Then
            RectsOverlap = True
            Exit Function
        End If
        If bTop And (bLeft Or bRight Or b1Left And b1Right) Then
            RectsOverlap = True
            Exit Function
        End If
        If bBottom And (bLeft Or bRight Or b1Left And b1Right) Then
            RectsOverlap = True
            Exit Function
        End If
        If b1Top And b1Bottom And b1Left And b1Right Then
            RectsOverlap = True
            Exit Function
        End If

        Exit Function

ErrProc:
        OCR.Assert(False, "Imaging::RectsOverlap()")
        Resume Next

    End Function

    ''' <summary>
    ''' Prints one page per call. It goes to ImgPrintNextPage, loads that page's picture into the
    ''' print control (decoded color JPEG for color pages unless printing black-and-white, otherwise
    ''' CPC data or a picture file), sets the print DPI, places the image at its physical size or
    ''' scaled to the paper, draws an optional header, renders via ImgControlRenderToPrinter, then
    ''' cleans up and advances, setting HasMorePages until the last page is passed.
    ''' </summary>
    Public Sub ImagePrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo ErrProc

        Dim nWidth As Integer        'IMAGE WIDTH IN PRINTER UNITS
        Dim nHeight As Integer
        Dim nTotalWidth As Integer   'IMAGE SIZE IN PIXELS
        Dim nTotalHeight As Integer
        Dim vPage As Object
        Dim pageIsColor As Boolean
        Dim pageWasConverted As Boolean
        Dim bColorBW As Short
        Dim nPageNum As Short
        Dim nPageOffset As Short
        Dim sPageNum As String
        Dim nXMargin As Integer
        Dim nYMargin As Integer
        Dim nXRes As Integer
        Dim nYRes As Integer
        Dim PaperSize As System.Drawing.Printing.PaperSize
        Dim PageString As String
        Dim dcPrinter As IntPtr

        ' Pending UI events are processed before gAbortPrinting is checked.
        Application.DoEvents()

        ' A cancelled job shows the cancel message and ends the run without printing this page.
        If gAbortPrinting Then

            bLockStatusText = False
            UpdateStatusDisplay(LocaleModule.GetMsg(1107))      '"Print Cancelled."
            bLockStatusText = True

            e.HasMorePages = False
            Exit Sub
        End If

        ' Moving the document to the page makes CurrentPage refer to the page being printed.
        GoToPage(ImgPrintDocTag, ImgPrintNextPage, False, False)

        With Document(ImgPrintDocTag)
            nPageOffset = .nPageOffset

            vPage = .CurrentSection.Pages(ImgPrintNextPage)
            bColorBW = 0
            bLockStatusText = False
            nPageNum = vPage.PageNumber + nPageOffset
            ' The displayed page number adds the page offset; a result of 0 or less shows the raw
            ' number in brackets, e.g. offset -2 on page 1 shows "(1)".
            If nPageNum > 0 Then
                sPageNum = CStr(nPageNum)
            Else
                sPageNum = "(" & vPage.PageNumber & ")"
            End If
            UpdateStatusDisplay(LocaleModule.GetMsg(8858) & sPageNum & LocaleModule.GetMsg(1370))       '"Printing Page " & nPageNum & "."
            bLockStatusText = True
            pageWasConverted = False


            'DOES THE PAGE HAVE COLOR?
            pageIsColor = PageContainsColorInfo(vPage)

            'DOES THE PAGE HAVE A PICTURE?
            If vPage.ContainsTextPicture Then
                ' Color pages printed in color continue into LoadColorPicture; other pages with a
                ' picture jump to LoadTextPicture.
                If pageIsColor And Not ImgPrintBWOnly Then
                    'THE PAGE HAS JPEG BASED COLOR INFO
                Else
                    GoTo LoadTextPicture
                End If
LoadColorPicture:
                'LOAD THE OCR PAGE AND THE COMPRESSED COLOR PICTURE
                If Not vPage.ContainsOCRInfo Then GoTo EndPage
                ' A loaded OCR page of the document is released first and flagged for reloading by
                ' ImageEndPrintHandler.
                If .NumOcrPage Then
                    ImgPrintRestoreOCRPage = True
                    ReleaseOCRPage(ImgPrintDocTag)
                End If
                ' bColorBW records which OCR data was loaded (2 for the second set, 1 for the
                ' standard one); a non-zero value makes EndPage release it.
                If vPage.ContainsOCRInfo2 Then
                    LoadDocumentOCRPage2(ImgPrintDocTag, vPage)
                    bColorBW = 2
                Else
                    LoadDocumentOCRPage(ImgPrintDocTag, vPage)
                    bColorBW = 1
                End If
                ' Color load failures skip to EndPage, so the page is counted but not printed.
                If Not PrintImgControlLoadCompressedColorPicture(ImgPrintDocTag, vPage, OCR.OcrPage(.NumOcrPage)) Then GoTo EndPage
                pageWasConverted = True
                GoTo SetPrintResolution
LoadTextPicture:
                'USE CPC IF IT EXISTS
                If vPage.TextPictureIsCPC Then
                    ' A failed CPC load in black-and-white mode still prints the page from its
                    ' color JPEG when it has one.
                    If Not PrintImgControlLoadCPCPicture(ImgPrintDocTag, vPage) Then
                        If ImgPrintBWOnly And vPage.ContainsColorJPEG Then GoTo LoadColorPicture
                        GoTo EndPage
                    End If
                Else
                    'LOAD PICTURE - WORKS FOR TIFF AND BMP
                    Dim strPictureFile As String = vPage.CopyTextPictureFromPage  'files experiencing problems are NOT TIFF, AND NOT CPC
                    If Not PrintImgControlOpenFileCommand(ImgPrintDocTag, strPictureFile) Then
                        SafeKill(strPictureFile)
                        GoTo EndPage
                    Else
                        SafeKill(strPictureFile)
                    End If
                End If
SetPrintResolution:
                ' A color page printed in black and white from its text picture is set to 300 DPI;
                ' otherwise the print control takes the display control's DPI.
                If ImgPrintBWOnly And pageIsColor And Not pageWasConverted Then
                    SetImageDPI(.ImageControlPrint, 300)
                Else
                    SetImageDPI(.ImageControlPrint, GetImageDPI(.ImageControl))
                End If

                .UncachePageHSN(vPage)

                ' Highlights need the standard OCR page, so it is loaded unless bColorBW shows it
                ' already is.
                If .GetNumHighlightsTemp() > 0 And bColorBW <> 1 Then
                    If .NumOcrPage Then
                        ImgPrintRestoreOCRPage = True
                        ReleaseOCRPage(ImgPrintDocTag)
                    End If
                    LoadDocumentOCRPage(ImgPrintDocTag, vPage)
                    bColorBW = 1
                End If
                .ImageControlRemovePrintAnnotations()
            End If

            nTotalHeight = ImageHeight(.ImageControlPrint)
            nTotalWidth = ImageWidth(.ImageControlPrint)
            ' Totals are halved when the page has color and the screen high-resolution setting is
            ' on; pages with a color JPEG never take this branch because GetHighResColor returns
            ' False for them.
            If pageIsColor And GetHighResColor(vPage, False) Then
                nTotalHeight /= 2
                nTotalWidth /= 2
            End If

            ' gPageOrientation 0 chooses by shape (wider than tall prints landscape), 2 forces
            ' landscape and other values portrait.
            If gPageOrientation = 0 Then
                If nTotalWidth > nTotalHeight Then
                    e.PageSettings.Landscape = True
                Else
                    e.PageSettings.Landscape = False
                End If
            Else
                e.PageSettings.Landscape = gPageOrientation = 2
            End If

            With e.PageSettings.PrinterResolution
                nXRes = .X
                nYRes = .Y
            End With
            ' Printers that report no resolution are assumed to print at 600 DPI.
            If nXRes <= 0 Then nXRes = 600
            If nYRes <= 0 Then nYRes = 600
            PaperSize = e.PageSettings.PaperSize

            If Not ImgPrintSizeToPaper Then                                               'fit by clipping
                ' Without size-to-paper the image keeps its physical size: pixels times printer
                ' DPI over image DPI. Example: 2550 pixels at 300 DPI on a 600 DPI printer give
                ' 5100 dots (8.5 inches); a half-resolution 1275-pixel color page uses 150 and
                ' also gives 5100.
                If pageIsColor And pageWasConverted And Not GetHighResColor(vPage, True) Then
                    'LESSER COLOR RESOLUTION - 150 DPI
                    nWidth = nTotalWidth * (nXRes / 150)
                    nHeight = nTotalHeight * (nYRes / 150)
                Else
                    'NORMAL IMAGE OR COLOR IS 300 dpi, solid 300 DPI PRINT
                    nWidth = nTotalWidth * (nXRes / 300)
                    nHeight = nTotalHeight * (nYRes / 300)
                End If
            Else ' fit to Print page (sort of)

                Dim nPaperW As Integer
                Dim nPaperH As Integer

                ' PaperSize is in hundredths of an inch, so a width of 850 at 600 DPI gives 5100
                ' dots.
                nPaperW = PaperSize.Width * nXRes / 100 '   PAPER SIZE IN PRINTER UNITS
                nPaperH = PaperSize.Height * nYRes / 100

                Dim bottomMargin As Short
                ' This branch runs only with size-to-paper on, so 240 dots are reserved at the
                ' bottom.
                If (ImgPrintSizeToPaper = True) Then
                    'Leave room for explanation at the bottom.
                    bottomMargin = 240
                Else
                    bottomMargin = 0
                End If
                ' Scales to the paper width unless that would exceed the clipped height. Example:
                ' paper 5100 x 6600 leaves 6360; a 2550 x 3300 image at full width would be 6600
                ' tall, so it is scaled to 6360 high and 6360 * 2550 / 3300 = 4914 wide.
                Dim nPaperHclipped As Integer = nPaperH - bottomMargin

                'SCALE TO THE WIDTH OR TO THE HEIGHT, WHICHEVER FITS
                If ((nPaperW * nTotalHeight) / nTotalWidth < nPaperHclipped) Then
                    nWidth = nPaperW
                    nHeight = nPaperW * nTotalHeight / nTotalWidth
                Else
                    nHeight = nPaperHclipped
                    nWidth = nPaperHclipped * nTotalWidth / nTotalHeight
                End If
            End If


            'ensure origin so that image is printed within printable area
            nXMargin = 1
            ' Margins.Top is in hundredths of an inch; 100 at 600 DPI gives 600 printer dots. The
            ' header is drawn in e.Graphics units, which are hundredths of an inch already.
            nYMargin = e.PageSettings.Margins.Top * nYRes / 100

            '* Draw the header of the page if required
            If ImgPrintSizeToPaper Then
                ' The header names the application and document, drawn in Arial 8 at the top
                ' margin in Graphics units.
                PageString = varModule.AppName & " - [" & .Text & "]"
                Dim drawFont As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
                Dim drawBrush As New System.Drawing.SolidBrush(Color.Black)
                e.Graphics.DrawString(PageString, drawFont, drawBrush, nXMargin, e.PageSettings.Margins.Top)
                drawFont.Dispose()
                drawBrush.Dispose()
            Else
                'NOP - NO BORDER
            End If

            '* Last print the image ------------------------------------------
            dcPrinter = e.Graphics.GetHdc

            ' Rendering goes through the raw printer DC, which has to be released with ReleaseHdc
            ' before the Graphics object is used again.
            ImgControlRenderToPrinter(ImgPrintDocTag, .ImageControlPrint, dcPrinter, nXMargin, nYMargin, nWidth, nHeight, pageIsColor, pageWasConverted, ImgPrintBWOnly, ImgPrintPageCopies)
            '* Release the device context handle obtained with e.Graphics.GetHdc().

            e.Graphics.ReleaseHdc(dcPrinter)

' Reached after printing and from the load failures above; print annotations and an OCR page
' loaded for printing are released, and the page counter advances either way.
EndPage:

            .ImageControlRemovePrintAnnotations()
            If bColorBW <> 0 Then
                ReleaseOCRPage(ImgPrintDocTag)
            End If
            ImgPrintNextPage = ImgPrintNextPage + 1
            If ImgPrintNextPage > ImgPrintLastPage Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If


        End With
        Exit Sub
ErrProc:
        OCR.Assert(False, "ImagePrintPageHandler")
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs after a print run: unlocks the status text and, unless printing was cancelled, advances
    ''' the document-copy counter. True means ImgPrintNextDocCopy is still within ImgPrintDocCopies.
    ''' When no copy follows, the print control is cleared and, if the page handler released the
    ''' document's OCR page, the current page's OCR data is reloaded.
    ''' </summary>
    Public Function ImageEndPrintHandler() As Boolean

        Dim RetVal As Boolean
        bLockStatusText = False
        If gAbortPrinting Then
            RetVal = False
        Else
            ClearStatusDisplay()
            ImgPrintNextDocCopy = ImgPrintNextDocCopy + 1
            RetVal = ImgPrintNextDocCopy <= ImgPrintDocCopies
        End If
        If RetVal = False Then
            With Document(ImgPrintDocTag)
                ClearImageControl(.ImageControlPrint)
                If ImgPrintRestoreOCRPage Then
                    Call LoadDocumentOCRPage(ImgPrintDocTag, .CurrentPage)
                End If
            End With
        End If

        ImageEndPrintHandler = RetVal

    End Function

End Module
