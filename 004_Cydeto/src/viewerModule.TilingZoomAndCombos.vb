Option Strict Off
Option Explicit On

' Window tiling, zoom, page box, writing font combos and reading combos.
Partial Module viewerModule

#Region "Tiling"
    ''' <summary>
    ''' Arranges documents. Modes 2 to 6 split the window of FirstTag into the document and a
    ''' sub-document pane (2 footnote, 3 outline/split draft, 4 review, 5 column note, 6
    ''' bibliography note; see UnTileDocs). Modes 0 (source and extracted copy) and 1 (document
    ''' and dictionary or picture) put the two windows side by side, FirstTag on the left.
    ''' </summary>
    Public Sub TileDocs(ByVal Mode As Short, ByVal FirstTag As Short, ByVal SecondTag As Short)
        On Error GoTo ErrorHandler
        If FirstTag <= 0 OrElse Document(FirstTag) Is Nothing Then Exit Sub
        Select Case Mode
            Case 2 To 6
                With Document(FirstTag)
                    If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                    .IsSubDocument = True
                    .SubDocumentType = Mode
                    .SizeDocControls()
                    .imgClose.Visible = True
                    ' Mono raises Leave on the focused control of an active child activated again (the
                    ' column notes table, which keeps the focus and gets no Enter).
                    If .MdiParent Is Nothing OrElse .MdiParent.ActiveMdiChild IsNot Document(FirstTag) Then .Activate()
                End With
            Case Else
                If SecondTag <= 0 OrElse SecondTag = FirstTag OrElse Document(SecondTag) Is Nothing Then
                    Document(FirstTag).Activate()
                    Exit Sub
                End If
                Dim area As Rectangle = MdiArea(Document(FirstTag))
                Dim rects() As Rectangle = SideBySide(area)
                PlaceDoc(Document(FirstTag), rects(0))
                PlaceDoc(Document(SecondTag), rects(1))
                Document(SecondTag).Activate()
        End Select
        Exit Sub
ErrorHandler:
        Assert(False, "TileDocs")
        Resume Next
    End Sub

    ''' <summary>Left and right halves of an area (the left one takes the odd pixel).</summary>
    Public Function SideBySide(ByVal area As Rectangle) As Rectangle()
        Dim leftWidth As Integer = (area.Width + 1) \ 2
        Return New Rectangle() {New Rectangle(area.Left, area.Top, leftWidth, area.Height), _
                                New Rectangle(area.Left + leftWidth, area.Top, area.Width - leftWidth, area.Height)}
    End Function

    ' The client area the child window lives in (its MDI client, else its parent, else the screen).
    Private Function MdiArea(ByVal f As Form) As Rectangle
        If f.MdiParent IsNot Nothing Then
            For Each c As Control In f.MdiParent.Controls
                If TypeOf c Is MdiClient Then Return New Rectangle(Point.Empty, c.ClientSize)
            Next
            Return New Rectangle(Point.Empty, f.MdiParent.ClientSize)
        End If
        If f.Parent IsNot Nothing Then Return New Rectangle(Point.Empty, f.Parent.ClientSize)
        Return Screen.FromControl(f).WorkingArea
    End Function

    Private Sub PlaceDoc(ByVal f As Form, ByVal r As Rectangle)
        If f.WindowState <> FormWindowState.Normal Then f.WindowState = FormWindowState.Normal
        f.Bounds = r
        f.Visible = True
    End Sub
#End Region

#Region "Zoom"
    ''' <summary>Applies a zoom chosen or typed in a zoom list: a fit choice, My Zoom, or a percentage.</summary>
    Public Sub SelectZoom(ByVal ZoomText As String)
        On Error GoTo ErrorHandler
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        Dim s As String = Trim(If(ZoomText, ""))
        If s = "" Then Exit Sub
        If s = GetMsg(7244) Then
            DoFitToWidth()
        ElseIf s = GetMsg(7246) Then
            DoFitToHeight()
        ElseIf s = GetMsg(5485) Then
            DoFitToPage()
        ElseIf s = GetMsg(5777) Then
            Zoom100Command()
        ElseIf s = GetMsg(7129) Then
            ZoomToMyZoom()
        Else
            Dim nZoom As Integer = ParseZoomPercent(s)
            If nZoom <= 0 Then
                UpdateZoomDisplay(tag)
                Exit Sub
            End If
            Dim zMin, zMax As Short
            Document(tag).GetZoomMinMax(zMin, zMax)
            If zMin > 0 AndAlso nZoom < zMin Then nZoom = zMin
            If zMax > 0 AndAlso nZoom > zMax Then nZoom = zMax
            If nZoom <> Document(tag).GetCurrentZoomPercent() Then Document(tag).ZoomDocument(CShort(nZoom), False)
            UpdateZoomDisplay(tag)
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "SelectZoom")
    End Sub

    ''' <summary>The whole number in a zoom text such as "150%", " 75 % " or "200"; 0 when there is none.</summary>
    Public Function ParseZoomPercent(ByVal ZoomText As String) As Integer
        If ZoomText Is Nothing Then Return 0
        Dim s As String = ZoomText.Trim()
        If s.EndsWith("%") Then s = s.Substring(0, s.Length - 1).TrimEnd()
        Dim d As Double
        If Not Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return 0
        If d <= 0 Or d > Short.MaxValue Then Return 0
        Return CInt(Math.Round(d, MidpointRounding.AwayFromZero))
    End Function
#End Region

#Region "Page box"
    ''' <summary>Goes to the page typed in a page box (numbers as shown, i.e. with the page offset); other text restores the box.</summary>
    Public Sub SetTextPage(ByVal PageText As String)
        On Error GoTo ErrorHandler
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            Dim iPage As Integer
            Dim nOffset As Short = .nPageOffset
            Dim nMax As Integer = GetMaxPages(tag)
            If ConvertPageNum(PageText, iPage, nOffset) AndAlso iPage > .nPageOffset AndAlso iPage <= nMax + .nPageOffset Then
                GoToPage(tag, CShort(iPage - .nPageOffset), False, False)
            Else
                Beep()
            End If
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "SetTextPage")
    End Sub
#End Region

#Region "Writing font combos"
    ''' <summary>Font family picked on a toolbar: it becomes the writing font and is applied at the selection.</summary>
    Public Sub SelectWritingFontFamily(ByVal FontName As String)
        On Error GoTo ErrorHandler
        If String.IsNullOrEmpty(FontName) Then Exit Sub
        gFontName = FontName
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontName", gFontName)
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If .IsDisplayingPicture() OrElse .TextBox Is Nothing Then Exit Sub
            TextBoxChangeFont(.TextBox.SelStart, .TextBox.SelLength, FontName)
        End With
        SpeakButton(FontName)
        Exit Sub
ErrorHandler:
        Assert(False, "SelectWritingFontFamily")
        Resume Next
    End Sub

    ''' <summary>Font size (points) picked on a toolbar: it becomes the writing size and is applied at the selection.</summary>
    Public Sub SelectWritingFontSize(ByVal FontSize As Object)
        On Error GoTo ErrorHandler
        Dim n As Integer = ParseZoomPercent(CStr(If(FontSize, "")))
        If n <= 0 OrElse n > 1638 Then Exit Sub
        gFontSize = CShort(n)
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontSize", CStr(gFontSize))
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If .IsDisplayingPicture() OrElse .TextBox Is Nothing Then Exit Sub
            TextBoxChangeFontSize(.TextBox.SelStart, .TextBox.SelLength, CShort(n))
        End With
        SpeakButton(CStr(n))
        Exit Sub
ErrorHandler:
        Assert(False, "SelectWritingFontSize")
        Resume Next
    End Sub

    ''' <summary>Alignment chosen (0 left, 1 right, 2 centre, as HorizontalAlignment): spoken and applied.</summary>
    Public Sub SelectWritingTextAlignment(ByVal Alignment As Integer, ByVal SpokenName As String)
        If Not String.IsNullOrEmpty(SpokenName) Then SpeakButton(StripAmper(SpokenName))
        ChangeTextAlignment(CShort(Alignment))
    End Sub
#End Region

#Region "Reading combos"
    ''' <summary>Reading unit of a read-by list position (the list holds the units in their order).</summary>
    Public Function ReadByComboCode(ByVal ComboIndex As Integer) As READUNIT
        If ComboIndex < READUNIT.ENUMRUNIWord OrElse ComboIndex > READUNIT.ENUMRUNIHighlight Then Return READUNIT.ENUMRUNIWord
        Return CType(ComboIndex, READUNIT)
    End Function

    ''' <summary>List position of a reading unit or reading mode code (codes outside the lists give 0).</summary>
    Public Function ReadByComboIndex(ByVal Code As Integer) As Short
        If Code < 0 OrElse Code > READUNIT.ENUMRUNIHighlight Then Return 0
        Return CShort(Code)
    End Function
#End Region

#Region "Magnifier"
    ''' <summary>True once the magnifier window has been shown and still exists.</summary>
    Public ReadOnly Property MagnifierReadyForUse As Boolean
        Get
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmHighlightDisplay AndAlso Not f.IsDisposed Then Return True
            Next
            Return False
        End Get
    End Property

#End Region

End Module
