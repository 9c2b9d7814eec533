' Hyperlink anchors and the highlight types are handled here. Link bookmarks come from the
' document's "linksource" mark collection, and only those on the current page are used. Each
' bookmark's description gives the anchor length in words, and its position goes through
' VirIndexFromOCRIndex. getImageHighlightRects then turns position and length into image
' rectangles, which are either drawn as anchors or hit-tested against a point.
Option Strict Off
Option Explicit On
Imports System.Drawing
Partial Module Highlight


    ''' <summary>
    ''' Each bookmark that is off the current page or has a negative position is skipped. Each
    ''' remaining one is drawn by DrawHyperlinkAnchor. On Error with Resume Next reports a failing
    ''' statement through Assert and carries on with the next statement, so one bad mark does not
    ''' stop the loop.
    ''' </summary>
    Public Sub AnnotateHyperlinks(ByVal ActiveTag As Short)
        'AnnotateHyperlink  - draws the anchor strings in the image
        On Error GoTo ErrHandler

        Dim currpage As Integer
        Dim hlIdx As Short
        Dim bkmark As FILESYSTEMLib.BOOKMARK
        Dim bkmarkcollec As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim TargetDoc As Cydeto.frmChildDoc
        Dim anchorlength As Integer
        Dim imageindex As Short


        TargetDoc = Document(ActiveTag)

        If TargetDoc.CurrentPage Is Nothing Then Exit Sub

        currpage = TargetDoc.CurrentPage.PageNumber
        bkmarkcollec = TargetDoc.DALNELIOFile.Marks.Item("linksource")

        For hlIdx = 1 To bkmarkcollec.Count
            bkmark = bkmarkcollec.Item(hlIdx)

            If bkmark.Position < 0 Then
                GoTo SkipMark
            End If

            If bkmark.PAGE.pagenumber <> currpage Then GoTo SkipMark

            ' The length is a word count, so a description of "see next page" spans 3 words from
            ' the bookmark's position.
            anchorlength = getLengthFrombkDescription(bkmark.Description)

            Call DrawHyperlinkAnchor(ActiveTag, VirIndexFromOCRIndex(bkmark.Position, imageindex), anchorlength)
SkipMark:
        Next hlIdx

        TargetDoc = Nothing
        Exit Sub
ErrHandler:
        Assert(False, "AnnotateHyperlinks")
        Resume Next

    End Sub

    ''' <summary>
    ''' When the image control is hidden, text selection for the annotation is started before
    ''' frmHyperLink is shown modally.
    ''' </summary>
    Public Sub ShowHyperlinkDialog(ByVal DocTag As Short)
        Dim SelectingText As Boolean
        Dim targetDoc As frmChildDoc

        targetDoc = Document(DocTag)

        If Not Imaging.GetImageControlVisible(targetDoc.ImageControl) Then
            SelectTextForAnnotation(DocTag, "", SelectingText)
        End If

        targetDoc = Nothing
        frmHyperLink.ShowDialog()

    End Sub

    ''' <summary>
    ''' The returned index is the 1-based item number in the "linksource" collection, the same
    ''' number used to fetch the bookmark, so callers can look the link up again with it.
    ''' </summary>
    Public Function HyperlinkAtXY(ByVal ActiveTag As Short, TargetX As Integer, TargetY As Integer) As Integer
        ' HyperlinkAtXY  determines if there is an hyperlink at
        '   TargetX, TargetY
        '  RETURNS:  Index of hyperlink at X,Y  or -1 if none
        On Error GoTo ErrHandler

        Dim hlidx As Integer

        Dim currpage As Integer
        Dim bkmark As FILESYSTEMLib.BOOKMARK
        Dim TargetDoc As Cydeto.frmChildDoc
        Dim anchorlength As Integer
        Dim hlrect As Rectangle
        Dim arrHighlightRects As List(Of Rectangle)
        Dim imageindex As Short
        Dim markFailed As Boolean

        HyperlinkAtXY = -1
        TargetDoc = Document(ActiveTag)

        If TargetDoc.CurrentPage Is Nothing Then Exit Function

        currpage = TargetDoc.CurrentPage.PageNumber
        UncacheBookmarks(ActiveTag)

        Dim HyperlinkCount As Integer

        HyperlinkCount = TargetDoc.DALNELIOFile.Marks("linksource").count
        For hlidx = 1 To HyperlinkCount

            markFailed = False
            bkmark = TargetDoc.DALNELIOFile.Marks("linksource").item(hlidx)
            ' Unlike AnnotateHyperlinks, this scan does not skip bookmarks with a negative
            ' position before building their rectangles.
            If bkmark.PAGE.PageNumber <> currpage Then GoTo SkipMark

            anchorlength = getLengthFrombkDescription(bkmark.Description)
            arrHighlightRects = getImageHighlightRects(ActiveTag, VirIndexFromOCRIndex(bkmark.Position, imageindex), anchorlength)
            If markFailed Then GoTo SkipMark

            For Each hlrect In arrHighlightRects
                ' Both comparisons are inclusive, so a point on an edge counts as a hit; with Left
                ' 10 and Right 50, X = 50 matches.
                If hlrect.Left <= TargetX And TargetX <= hlrect.Right Then
                    If hlrect.Top <= TargetY And TargetY <= hlrect.Bottom Then
                        HyperlinkAtXY = hlidx
                        Exit Function
                    End If
                End If
            Next hlrect
SkipMark:
        Next hlidx

        TargetDoc = Nothing
        HyperlinkAtXY = -1
        Exit Function

ErrHandler:
        Assert(False, "HyperlinkAtXY")
        ' Errors go to Assert, mark the current link as failed and then resume at the next
        ' statement, so the scan skips that link and continues.
        markFailed = True
        Resume Next

    End Function

    ''' <summary>
    ''' One anchor is added per call, covering every rectangle in the list, so a link that wraps
    ''' over several lines stays a single anchor.
    ''' </summary>
    Public Sub DrawHyperlinkAnchor(ByVal DocTag As Short, ByVal Position As Integer, ByVal length As Integer)

        Dim top As Integer
        Dim Left As Integer
        Dim right As Integer
        Dim bottom As Integer
        Dim hlrect As Rectangle
        Dim arrHighlightRects As New List(Of Rectangle)


        On Error GoTo ErrHandler


        ' A zero length, as from a bookmark with no description, gives one rectangle: the bounds
        ' TextPositionInImage returns for that single position.
        If (length = 0) Then
            Call TextPositionInImage(DocTag, Position, Left, top, right, bottom)
            arrHighlightRects.Add(Rectangle.FromLTRB(Left, top, right, bottom))
        Else

            arrHighlightRects = getImageHighlightRects(DocTag, Position, length)
        End If

        Document(DocTag).ImageControlAddHyperlink(Document(DocTag).ImageControl, arrHighlightRects)
        Exit Sub

ErrHandler:
        Assert(False, "DrawHyperlinkAnchor")
        Resume Next

    End Sub

    ''' <summary>
    ''' Words are counted by splitting on single spaces. Nothing gives 0, but an empty string gives
    ''' 1, because Split returns one element. Repeated spaces add empty entries that also count, so
    ''' "a  b" gives 3.
    ''' </summary>
    Public Function getLengthFrombkDescription(ByVal str As String) As Integer
        If str Is Nothing Then
            Return 0
        Else
            Dim words() As String
            words = str.Split(" "c)
            Return words.Length
        End If
    End Function

    ''' <summary>
    ''' The three header names are message 10464 and message 10465 formatted with "1" and with "2".
    ''' The notedata HNames are then passed to updateColumnNoteHeader so the displayed headers
    ''' change.
    ''' </summary>
    Private Sub setVocabularyColNotesHeader(ByVal SourceTag As Short)
        Dim targetDoc As frmChildDoc

        targetDoc = Document(SourceTag)
        targetDoc.notedata.headerName0 = GetMsg(10464)
        targetDoc.notedata.headerName1 = String.Format(GetMsg(10465), "1")
        targetDoc.notedata.headerName2 = String.Format(GetMsg(10465), "2")
        targetDoc.updateColumnNoteHeader(targetDoc.notedata.HNames)
        targetDoc = Nothing
    End Sub

    Public Enum HighlightType As Integer
        Highlight = 0
        Ellipse = 1
        CrossOut = 2
    End Enum

    ''' <summary>
    ''' Highlighter colour codes, the same numbers as the colour table of BackgroundColorFeature.
    ''' ReverseColors erases.
    ''' </summary>
    Public Enum Colors As Short
        Blue = 9
        Green = 10
        Cyan = 11
        Red = 12
        Magenta = 13
        Yellow = 14
        ReverseColors = 15
        Peach = 17
        Gray = 19
    End Enum

    Private Structure tDecimalToRoman
        Public postValue As Short
        Public postLetter As String
        Public preValue As Short
        Public preLetter As String
    End Structure

    Private Structure tHighlightExtractSpec
        Public RGBColor As Integer
        Public regKeyPrefix As String
        Public highlightCaption As String
        Public indent As Double
        Public Enabled As Boolean
        Public insert As String
        Public Order As Short
        Public Counter As Short
        Public extractedFText As String
        Public colNum As Short
    End Structure
End Module
