Option Strict Off
Option Explicit On

Imports CredentialManagement
Imports Cydeto.VersionedFileModule
Imports KWSClasses
Imports KWSClasses.DragonMode
Imports KWSClasses.ModeModule
Imports KWSClasses.StateModule
Imports System.Security.AccessControl

Partial Module OCR

    ''' <summary>
    ''' Returns the page's plain text from the first store it holds, checking OCR data, then plain
    ''' text, then RTF. A page with none returns an empty string, and so does any error.
    ''' </summary>
    Public Function ExportPageASCIIText(Index As Short, PageNumber As Short, pages As Object) As String
        On Error GoTo PROC_ERR

        ExportPageASCIIText = ""

        ' A nonzero NumOcrPage means an OCR page is still loaded for this document. It is released
        ' so that the page loaded next is the only one.
        If Document(Index).NumOcrPage Then ReleaseOCRPage(Index)

        If pages(PageNumber).ContainsOCRInfo Then

            LoadDocumentOCRPage(Index, pages(PageNumber))

            ExportPageASCIIText = AllTextFromOCRPage(Index, PageNumber, True, True, True)

        ElseIf pages(PageNumber).ContainsASCIIText Then

            ' The copy is a temporary file that is read whole and then deleted.
            Dim TextFileName As String = pages(PageNumber).CopyASCIITextFromPage()

            Dim TextFileNumber As Short = FreeFile()
            FileOpen(TextFileNumber, TextFileName, OpenMode.Input)
            ExportPageASCIIText = InputString(TextFileNumber, LOF(TextFileNumber))
            FileClose(TextFileNumber)

            SafeKill(TextFileName)

        ElseIf pages(PageNumber).ContainsRTFText Then

            Dim TextFileName As String = pages(PageNumber).CopyRTFTextFromPage()

            Dim TextFileNumber As Short = FreeFile()
            FileOpen(TextFileNumber, TextFileName, OpenMode.Input)
            Dim ExportText As String = InputString(TextFileNumber, LOF(TextFileNumber))
            FileClose(TextFileNumber)

            SafeKill(TextFileName)

            ' The document's text box converts the RTF to plain text. It is emptied before and
            ' after, and its SelFType is restored, so the box is left empty.
            With Document(Index).TextBox1
                .Text = ""
                Dim TextType As Integer = .SelFType
                .SelFType = 7
                .SelLength = 0
                .SelStart = .TextLength
                .SelFText = ExportText
                ExportText = ""
                ExportPageASCIIText = .Text
                .SelFType = TextType
                .Text = ""
            End With

        End If

        Exit Function

        PROC_ERR:
        Assert(False, "ExportPageASCIIText")

    End Function

    ''' <summary>
    ''' Appends the current section's pages to the document's text box as RTF, in page order. Does
    ''' nothing unless a file, a section and a page are all open.
    ''' </summary>
    Public Sub ExportRTFText(Index As Short)
        On Error GoTo PROC_ERR

        With Document(Index)

            If Not .DALNELIOFile Is Nothing And Not .CurrentSection Is Nothing And Not .CurrentPage Is Nothing Then

                Dim pages = .CurrentSection.Pages
                Dim pagecount As Short = pages.Count

                Dim iPage As Short
                Dim ExportText As String

                Dim RTFFileName As String
                Dim RTFFileNumber As Short

                For iPage = 1 To pagecount

                    If Document(Index).NumOcrPage Then ReleaseOCRPage(Index)

                    ExportText = ""

                    If pages(iPage).ContainsOCRInfo Then

                        LoadDocumentOCRPage(Index, pages(iPage))
                        OcrPage(.NumOcrPage).RTFFormat = 2
                        ExportText = OcrPage(.NumOcrPage).RTFText

                    ElseIf pages(iPage).ContainsRTFText Then

                        RTFFileName = pages(iPage).CopyRTFTextFromPage()

                        RTFFileNumber = FreeFile()
                        FileOpen(RTFFileNumber, RTFFileName, OpenMode.Input)
                        ExportText = InputString(RTFFileNumber, LOF(RTFFileNumber))
                        FileClose(RTFFileNumber)

                        SafeKill(RTFFileName)

                    ElseIf pages(iPage).ContainsASCIIText Then

                    End If

                    ' A page that yields no text adds nothing, not even a break.
                    If Len(ExportText) Then

                        With .TextBox1

                            Dim TextType As Integer = .SelFType
                            .SelFType = 7

                            ' The break depends only on iPage, so it is added even when earlier
                            ' pages gave no text.
                            If iPage > 1 Then
                                .SelLength = 0
                                .SelStart = .TextLength
                                .SelFText = "\page "
                            End If

                            .SelLength = 0
                            .SelStart = .TextLength
                            .SelFText = ExportText

                            .SelFType = TextType

                            .PageMarginTop = 1440
                            .PageMarginBottom = 1440

                        End With

                    End If

                Next

            End If

        End With

        Exit Sub

        PROC_ERR:
        Assert(False, "ExportRTFText")

    End Sub

    ''' <summary>
    ''' Returns True to cancel the rotation and False to go ahead. Each kind of attached data gets
    ''' its own prompt, in a fixed order. Any answer other than 6 stops at once, so the later
    ''' prompts are not shown.
    ''' </summary>
    Public Function PreserveInfoRotate(Index As Short) As Boolean
        On Error GoTo PROC_ERR

        '  Return True if not OK
        PreserveInfoRotate = True

        Dim sMboxTitle As String
        Dim sIcon As Integer
        Dim sPrompt As String
        Dim iButtons As Integer
        Dim bHelp As Boolean

        If Document(Index).CurrentPage.ContainsModifiedOCRInfo Then
            sPrompt = GetMsg(8936) ' "This page has been corrected. Rotating pages will make the changes permanent, then remove it from the Selecton Cart. Would you like to continue?"
            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        If Document(Index).bZoneEdited Or Highlight.PageHasHiddenNotes(Index) Then
            sPrompt = GetMsg(8935) ' "This page contains zones. Rotating pages will make the changes permanent, then remove it from the Selecton Cart. Would you like to continue?"
            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
            ' Cleared only after the user agrees to continue.
            Document(Index).bZoneEdited = False
        End If

        Dim HasNotes As Boolean = Highlight.PageHasNotes(Index)
        Dim HasSounds As Boolean = PageHasSounds(Index)

        ' Notes and sounds share one prompt, whose text names whichever of them are present.
        If HasNotes Or HasSounds Then

            If HasSounds = False Then
                sPrompt = GetMsg(8940) ' "This page has notes. Rotating pages will make the changes permanent, then remove it from the Selection Cart. Would you like to continue?"
            ElseIf HasNotes = False Then
                sPrompt = GetMsg(8941) ' "This page has sound(s). Rotating pages will make the changes permanent, then remove it from the Selection Cart. Would you like to continue?"
            Else
                sPrompt = GetMsg(8939) ' "This page has sounds and notes. Rotating pages will make the changes permanent, then remove it from the Selection Cart. Would you like to continue?"
            End If

            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function

        End If

        If Highlight.PageHasHighlights(Index) Then
            sPrompt = GetMsg(8937) ' "This page has highlights. Rotating pages will make the changes permanent, then remove it from the Selection Cart. Would you like to continue?"
            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        If Highlight.PageHasLangTags(Index) Then
            sPrompt = GetMsg(8938) ' "This page has language tags. Rotating pages will make the changes permanent, then remove it from the Selection Cart. Would you like to continue?"
            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        If frmBookmarks.PageHasBookmarks(Index) Then
            sPrompt = GetMsg(8934) ' "This page has one or more bookmarks which may be incorrect if the page is rotated. Would you like to continue?"
            sMboxTitle = GetMsg(8925) ' "Rotate Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        '  Return False if OK
        PreserveInfoRotate = False

        Exit Function

        PROC_ERR:
        ' Resume Next continues with the next statement, so an error in one check does not stop
        ' the others.
        Assert(False, "PreserveInfoRotate")
        Resume Next

    End Function

    ''' <summary>
    ''' Same contract as PreserveInfoRotate, but without the corrected-text and zone checks.
    ''' </summary>
    Public Function PreserveInfoRescan(ByVal Index As Short) As Boolean
        On Error GoTo PROC_ERR

        '  Return True if not OK
        PreserveInfoRescan = True

        Dim HasNotes As Boolean = Highlight.PageHasNotes(Index)
        Dim HasSounds As Boolean = PageHasSounds(Index)

        Dim sMboxTitle As String
        Dim sIcon As Integer
        Dim sPrompt As String
        Dim iButtons As Integer
        Dim bHelp As Boolean

        If HasNotes Or HasSounds Then

            If HasSounds = False Then
                sPrompt = GetMsg(8932) ' "This page has notes. Rescanning the page will remove these notes. Would you like to continue?"
            ElseIf HasNotes = False Then
                sPrompt = GetMsg(8933) ' "This page has sound(s). Rescanning the page will remove these sounds. Would you like to continue?"
            Else
                sPrompt = GetMsg(8931) ' "This page has sounds and notes. Rescanning the page will remove these sounds and notes. Would you like to continue?"
            End If

            sMboxTitle = GetMsg(8924) ' "Rescan Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function

        End If

        If Highlight.PageHasHighlights(Index) Then
            sPrompt = GetMsg(8929) ' "This page has highlights. Rescanning the page will remove these highlights. Would you like to continue?"
            sMboxTitle = GetMsg(8924) ' "Rescan Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        If Highlight.PageHasLangTags(Index) Then
            sPrompt = GetMsg(8930) ' "This page has language tags. Rescanning the page will remove these language tags. Would you like to continue?"
            sMboxTitle = GetMsg(8924) ' "Rescan Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        If frmBookmarks.PageHasBookmarks(Index) Then
            sPrompt = GetMsg(8928) ' "This page has one or more bookmarks which may be incorrect if the page is rescanned. Would you like to continue?"
            sMboxTitle = GetMsg(8924) ' "Rescan Page"
            sIcon = MB_YESNO
            iButtons = MB_ICONQUESTION
            bHelp = False
            If DALNELIOBox(sPrompt, sMboxTitle, sIcon, iButtons, bHelp, 0) <> IDYES Then Exit Function
        End If

        '  Return False if OK
        PreserveInfoRescan = False

        Exit Function

        PROC_ERR:
        Assert(False, "PreserveInfoRescan")
        Resume Next

    End Function

    Public Function MemoryInUse() As Integer

        Dim objMemoryStatus As MEMORYSTATUS
        Call GlobalMemoryStatus(objMemoryStatus)

        ' Used virtual address space is the total minus what is still available.
        MemoryInUse = objMemoryStatus.dwTotalVirtual - objMemoryStatus.dwAvailVirtual

    End Function

    Public Function MemoryAvailable() As Integer

        Dim objMemoryStatus As MEMORYSTATUS
        Call GlobalMemoryStatus(objMemoryStatus)

        MemoryAvailable = objMemoryStatus.dwAvailVirtual

    End Function

    ''' <summary>
    ''' Only records the step. It logs the step when bCPDebug is set and always stores it in PQStep;
    ''' shrtStep is not changed.
    ''' </summary>
    Public Sub CheckMemory(ByRef shrtStep As Short)

        If bCPDebug Then
            ' Logging errors are ignored. The log is opened on the fixed file number 37 and closed
            ' on every call.
            On Error Resume Next
            Dim LogText As String = "Step " & CStr(shrtStep)
            FileOpen(37, GetLogFile(), OpenMode.Append)
            WriteLine(37, LogText)
            FileClose(37)
        End If

        PQStep = shrtStep

    End Sub

    ''' <summary>
    ''' Returns False and leaves bTwoPageMode unchanged when the request is refused. Colour scanning
    ''' and ADF use refuse even a request to turn the mode off; only the legacy-mode check depends
    ''' on Enable.
    ''' </summary>
    Public Function SetTwoPageMode(Enable As Boolean) As Boolean
        On Error Resume Next

        SetTwoPageMode = True

        If bScanningColor Then
            Dim strMessage As String = GetMsg(8942)
            DALNELIOBox(strMessage, "", MB_OK, MB_ICONINFORMATION, False, 0)
            SetTwoPageMode = False
        ElseIf Enable And Not bDisplayNewScan Then
            Dim sMessage As String = GetMsg(8915)
            '"Two-page mode is not compatible with legacy scanning mode.  To use Two-page scanning, please change the scanning mode to 'Multi-page' and the orientation to 'Standard Page' in the General Preferences dialog."
            DALNELIOBox(sMessage, "", MB_OK, MB_ICONINFORMATION, False, 0)
            SetTwoPageMode = False
        ElseIf gUseADFSingle Or gUseADFDouble Then
            Dim sMessage As String = GetMsg(8943)
            '"You cannot use the Two Page Mode and the ADF Scanning Mode at the same time.  Please choose not to use the ADF."
            DALNELIOBox(sMessage, "", MB_OK, MB_ICONINFORMATION, False, 0)
            SetTwoPageMode = False
        Else
            bTwoPageMode = Enable
            StateModule.CheckFeature(ButtonFeature.TwoPageMode, bTwoPageMode)
        End If
    End Function

    Public Function GetTwoPageMode() As Boolean
        On Error Resume Next
        GetTwoPageMode = bTwoPageMode
    End Function

    ''' <summary>
    ''' Never refuses and always returns True.
    ''' </summary>
    Public Function SetDuplexMode(Enable As Boolean) As Boolean
        On Error Resume Next

        SetDuplexMode = True
        bDuplexMode = Enable
        StateModule.CheckFeature(ButtonFeature.ScanDoubleSided, bDuplexMode)
    End Function

    Public Function GetDuplexMode() As Boolean
        On Error Resume Next
        GetDuplexMode = bDuplexMode
    End Function

    ''' <summary>
    ''' The parameter hides the module field of the same name, so that field is not set here.
    ''' </summary>
    Public Sub FindPageDivide(SplitPageTag As Short)
        On Error GoTo PROC_ERR

        Dim liveR As OCRINTERFACELib.AREA
        Dim liveT As OCRINTERFACELib.Template
        Dim pageR As OCRINTERFACELib.RECTANGLE
        Dim list As Short
        Dim TotalWidth As Short
        Dim Right As Short
        Dim MaxWidth As Short
        Dim List2Seperate As Short
        Dim TempFront As Front
        Dim i, j, DX As Short
        Dim bOverlap As Boolean

        ' initialize
        intPageDivide = 0

        ' Exits with no divide when the document has no OCR page loaded.
        Dim OcrPageSplit = OcrPage(Document(SplitPageTag).NumOcrPage)

        If OcrPageSplit Is Nothing Then Exit Sub

        liveT = OcrPageSplit.Template

        '  Initialize
        TotalWidth = OcrPageSplit.Width
        Right = 0

        list = 1
        Do While list <= liveT.Count
            liveR = liveT(list)
            If liveR.Style >= 32 Then 'autozone/graphic
                ' list is not advanced after a removal because the next zone moves into this
                ' position. Zones with Style 32 or more are dropped before measuring.
                liveT.Remove(list)
            Else
                pageR = liveR.Rect
                If pageR.left < TotalWidth Then TotalWidth = pageR.left
                If pageR.Right > Right Then Right = pageR.Right
                list = list + 1
            End If
        Loop

        ' Fewer than two remaining zones cannot show two pages.
        If liveT.Count <= 1 Then Exit Sub

        ' TotalWidth now holds the leftmost zone edge, not the page width. For zones spanning 100
        ' to 900, MaxWidth is 600 (three quarters of 800) and List2Seperate is the middle, 500.
        MaxWidth = ((Right - TotalWidth) \ 4) * 3
        List2Seperate = TotalWidth + ((Right - TotalWidth) \ 2)

        ' build a list of two-page fronts
        Dim FrontCount As Short = 0
        Dim fronts() As Front = {}
        ReDim fronts(0)

        For Each liveR In OcrPageSplit.Template
            pageR = liveR.Rect
            '  Is this element close to being a line graphic (a vertical line graphic will have a very narrow width)
            If pageR.Right - pageR.left < MaxWidth And (pageR.left > List2Seperate Or pageR.Right < List2Seperate Or (pageR.Right - pageR.left) \ 6 < pageR.Bottom - pageR.Top) Then
                ' The zone widens the first front it overlaps. The edge further left is always
                ' passed first, as FrontsOverlap expects.
                For i = 0 To FrontCount - 1
                    If pageR.left < fronts(i).left Then
                        bOverlap = FrontsOverlap(pageR.left, pageR.Right, fronts(i).left, fronts(i).right)
                    Else
                        bOverlap = FrontsOverlap(fronts(i).left, fronts(i).right, pageR.left, pageR.Right)
                    End If
                    If bOverlap Then
                        If pageR.left < fronts(i).left Then
                            fronts(i).left = pageR.left
                        End If
                        If pageR.Right > fronts(i).right Then
                            fronts(i).right = pageR.Right
                        End If
                        Exit For ' i
                    End If
                Next i
                ' The loop leaves i equal to FrontCount only when no front overlapped, or when
                ' there are none yet. The new front then goes to the last index, and ReDim
                ' Preserve keeps one spare slot at the end.
                If i = FrontCount Then
                    FrontCount = FrontCount + 1
                    ReDim Preserve fronts(FrontCount)
                    fronts(i).left = pageR.left
                    fronts(i).right = pageR.Right
                End If
            End If
        Next

        If FrontCount < 2 Then Exit Sub

        ' sort the fronts by their left edge

        For i = 1 To FrontCount - 1
            For j = i - 1 To 0 Step -1
                If fronts(j + 1).left < fronts(j).left Then
                    TempFront.left = fronts(j).left
                    TempFront.right = fronts(j).right
                    fronts(j).left = fronts(j + 1).left
                    fronts(j).right = fronts(j + 1).right
                    fronts(j + 1).left = TempFront.left
                    fronts(j + 1).right = TempFront.right
                Else
                    Exit For ' j
                End If
            Next j
        Next i

        ' combine fronts that overlap - this handles multi-page vertical line graphics

        i = 0
        ' i is not advanced after a merge, so the widened front is also tested against the next
        ' one. Only the right edge needs widening, because the list is sorted by left edge.
        Do While i < FrontCount - 1
            j = i + 1
            If FrontsOverlap(fronts(i).left, fronts(i).right, fronts(j).left, fronts(j).right) Then
                If fronts(j).right > fronts(i).right Then
                    fronts(i).right = fronts(j).right
                End If
                For k As Integer = j + 1 To FrontCount - 1
                    fronts(k - 1).left = fronts(k).left
                    fronts(k - 1).right = fronts(k).right
                Next
                FrontCount = FrontCount - 1
            Else
                i = i + 1
            End If
        Loop

        '  Find the separator line - find the widest separator
        DX = fronts(FrontCount - 1).right - fronts(0).left
        List2Seperate = (DX \ 2) + fronts(0).left

        Dim WidestSep As Short = MaxWidth
        Dim WhichSep As Short = -1

        ' If the middle falls in the gap between two neighbouring fronts, that gap is chosen
        ' outright. Otherwise the pair is scored by how far the middle cuts into a front, and the
        ' smallest score under MaxWidth is kept. The search stops at the first front whose right
        ' edge passes the middle.
        For i = 0 To FrontCount - 2
            If List2Seperate > fronts(i).right And List2Seperate < fronts(i + 1).left Then
                WidestSep = 0
                WhichSep = i
                Exit For ' i
            Else
                If List2Seperate < fronts(i).right Then
                    Dim NewWidth As Short = fronts(i).right - List2Seperate
                    If NewWidth < WidestSep Then
                        WidestSep = NewWidth
                        WhichSep = i
                    End If
                    Exit For ' i
                Else
                    Dim NewWidth As Short = List2Seperate - fronts(i + 1).left
                    If NewWidth < WidestSep Then
                        WidestSep = NewWidth
                        WhichSep = i
                    End If
                End If
            End If
        Next

        '  Divide pages
        '  Only change the page if the appropriate sewed border was found

        If WhichSep <> -1 Then

            ' Take the point halfway across the chosen gap and round it up to a multiple of 8. A
            ' gap from 390 to 416 gives 403, which is stored as 408.
            intPageDivide = (fronts(WhichSep + 1).left - fronts(WhichSep).right) \ 2 + fronts(WhichSep).right
            '  make sure intPageDivide is on a byte boundary
            i = intPageDivide Mod 8
            If i <> 0 Then intPageDivide = intPageDivide + (8 - i)

        End If

        Exit Sub

        PROC_ERR:
        Assert(False, "FindPageDivide")
        ' Continues with the statement after the one that failed.
        Resume Next

    End Sub

    Private Function FrontsOverlap(Left1 As Short, Right1 As Short, Left2 As Short, Right2 As Short) As Boolean
        On Error Resume Next

        FrontsOverlap = False

        Dim width As Short
        Dim DeltaLen As Short
        Dim MinWidth As Short

        ' Callers pass the front with the smaller left edge first, so Right1 - Left2 is the width
        ' the two share. It counts as overlap only when that width is larger than one eighth of
        ' the narrower front. For fronts 0-80 and 70-200 the shared width is 10 and the limit is
        ' 80 \ 8 = 10, so they do not overlap.
        width = Right1 - Left2
        If width > 0 Then
            DeltaLen = Right1 - Left1
            Dim i As Short = Right2 - Left2
            If DeltaLen < i Then
                MinWidth = DeltaLen \ 8
            Else
                MinWidth = i \ 8
            End If
            If width > MinWidth Then
                FrontsOverlap = True
            End If
        End If

    End Function

End Module
