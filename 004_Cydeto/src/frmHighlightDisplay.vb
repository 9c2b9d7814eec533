''' <summary>
''' Shows a non-activating window that magnifies the word being read and keeps a rolling history of
''' recent words, either as text strings or as cropped page images, drawn into the pbWord bitmap.
''' Callers turn it on with ShowMagnifier, feed it words through DisplayTextWord, DisplayImageWord
''' or DisplayWordString, and turn it off with HideMagnifier or DeactivateMagnifier. The text and
''' image renderers share one history length, set from the sldHistory track bar, whose position runs
''' inverted to the length. Window bounds and history length come from globals on Load and are
''' written back to them, and to the preference file, whenever the window is hidden.
''' </summary>
Friend Class frmHighlightDisplay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cap on stored entries in each history list, separate from how many the renderers are told to
    ''' draw.
    ''' </summary>
    Const MAX_HISTORY_ITEM_COUNT As Integer = 15
    Private IsInitializing As Boolean
    Dim SourceDC As Integer
    Public DCDocNum As Short

    Private bDisplayedPictureValid As Boolean
    ''' <summary>
    ''' Page picture of the active document, fetched by UpdateMagnifier while bDisplayedPictureValid
    ''' is False and cropped per word by DisplayImageWord.
    ''' </summary>
    Private objDisplayedPicture As System.Drawing.Image
    Private wordHistoryList As New List(Of String)
    ''' <summary>
    ''' Word bitmaps owned by the form; each is disposed when it leaves the list.
    ''' </summary>
    Private imageHistoryList As New List(Of Image)
    ''' <summary>
    ''' History length chosen on the slider; pushed to both renderers and saved when the window
    ''' hides.
    ''' </summary>
    Private desiredHistoryLength As Integer
    Private textHistoryRender As New KUtils.KTextHistoryRender
    Private imageHistoryRender As New KUtils.KImageHistoryRender

    Private pbWordLastRenderedControlSize As New Size(0, 0) 'The size of pbWord when the last bitmap was rendered to the control.  Used to test for need to resize the bitmap.

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()

        ' Lets the Resize handler skip layout while InitializeComponent is still setting sizes.
        IsInitializing = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        IsInitializing = False
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            ' Lets the magnifier appear without taking focus from the window the user is reading
            ' in.
            Return True
        End Get
    End Property

    Private m_magnifierActivated As Boolean
    Public Property MagnifierActivated As Boolean
        Get
            Return m_magnifierActivated
        End Get
        Private Set(value As Boolean)
            m_magnifierActivated = value
        End Set
    End Property

    Private Sub ClearHistory()
        wordHistoryList.Clear()
        ' Disposes each stored word image before clearing, releasing the bitmaps made by
        ' DisplayImageWord.
        For Each oldImage As Image In imageHistoryList
            oldImage.Dispose()
        Next
        imageHistoryList.Clear()
    End Sub

    Private Sub AppendToWordHistoryList(historyWord As String)
        ' Bounded queue: once 15 words are stored, the oldest at index 0 goes before the new one
        ' is added.
        If wordHistoryList.Count >= MAX_HISTORY_ITEM_COUNT Then
            wordHistoryList.RemoveAt(0)
        End If
        wordHistoryList.Add(historyWord)
    End Sub

    Private Sub AppendToImageHistoryList(historyImage As Image)
        If imageHistoryList.Count >= MAX_HISTORY_ITEM_COUNT Then
            ' The evicted image leaves the list before disposal, so the list never holds a
            ' disposed bitmap.
            Dim deadImage As Image = imageHistoryList.Item(0)
            imageHistoryList.RemoveAt(0)
            deadImage.Dispose()
        End If
        imageHistoryList.Add(historyImage)
    End Sub

    Public Sub DeactivateMagnifier() 'Deactivates and hides the magnifier, when old code would hide and destroy the KWSEndPoint text form
        MagnifierActivated = False
        HideMagnifier(force:=True)
        ' Unchecks the MagnifySpokenWord feature so the button state matches the hidden magnifier.
        CheckFeature(ButtonFeature.MagnifySpokenWord, False)
    End Sub

    Public Sub HideMagnifier(Optional force As Boolean = False) 'Synthesises original viewer code
        On Error Resume Next
        If Me.Visible Then ' Just hide the magnifier
            ' Hiding raises VisibleChanged, which saves bounds and history length; the cached page
            ' picture is then released so the next update fetches it again.
            Me.Visible = False
            InvalidateMagPicture()
        End If
    End Sub

    Public Sub ShowMagnifier() 'Synthesised original viewer code
        MagnifierActivated = True

        If Not Me.Visible Then 'The Visible handler below (frmHighlightDisplay_VisibleChanged) writes the preferences so don't change visibility unnecessarily
            Trace.TraceInformation("MAGNIFIER : ShowMagnifier Call")
            ' Empties the histories and paints a blank bitmap so words from an earlier session do
            ' not reappear.
            ClearBuffers()
            ClearHistory()
            ClearMagnifier()
            Me.Visible = True
        End If


    End Sub

    Public Sub SetColors(foregroundColorNumber As Short, backgroundColorNumber As Short)
        ' Color numbers go through GetColor to an OLE color, then to a .NET Color; the image
        ' renderer only needs the background.
        textHistoryRender.ForeColor = ColorTranslator.FromOle(GetColor(foregroundColorNumber))
        textHistoryRender.BackColor = ColorTranslator.FromOle(GetColor(backgroundColorNumber))
        imageHistoryRender.BackColor = ColorTranslator.FromOle(GetColor(backgroundColorNumber))
    End Sub

    Public Sub SetFontName(fontName As String)
        textHistoryRender.FontName = fontName
    End Sub

    Private Sub LoadDesignerText()
        Text = GetMsg(4830)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmHighlightDisplay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        ' Gives pbWord a blank bitmap so renders always have an Image; its size is not recorded,
        ' so the first UpdateMagnifier replaces it because pbWordLastRenderedControlSize is still
        ' 0 by 0.
        pbWord.Image = textHistoryRender.GetNewCleanBitmap(pbWord.Width, pbWord.Height)
        bDisplayedPictureValid = False
        objDisplayedPicture = Nothing

        ' Restores the bounds saved by the VisibleChanged handler.
        Me.Top = gMagWindowTop
        Me.Left = gMagWindowLeft
        Me.Height = gMagWindowHeight
        Me.Width = gMagWindowWidth

        SizeControls()


        desiredHistoryLength = gMagWindowHistoryLength
        textHistoryRender.HistoryItemCount = gMagWindowHistoryLength
        imageHistoryRender.HistoryItemCount = gMagWindowHistoryLength
        ' The slider runs inverted: with Minimum 1 and Maximum 15, a history of 5 maps to position
        ' 11.
        sldHistory.Value = GetTrackBarValueFromMagnifierHistoryLength(gMagWindowHistoryLength)
        ttHistoryLength.SetToolTip(sldHistory, gMagWindowHistoryLength.ToString)


    End Sub

    Private Sub frmHighlightDisplay_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next

        ' Reapplies the global colors and font on every activation, overriding values set earlier
        ' through SetColors or SetFontName.
        textHistoryRender.ForeColor = ColorTranslator.FromOle(GetColor(gMagTextColor))
        textHistoryRender.BackColor = ColorTranslator.FromOle(GetColor(gMagBackColor))
        textHistoryRender.FontName = gMagFont
        textHistoryRender.HistoryItemCount = desiredHistoryLength
        imageHistoryRender.HistoryItemCount = desiredHistoryLength
        imageHistoryRender.BackColor = ColorTranslator.FromOle(GetColor(gMagBackColor))
    End Sub


    Private Sub frmHighlightDisplay_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If IsInitializing Then Return
        SizeControls()
        If NoActiveDocument() Then ' Assume last in stack has been closed
            Exit Sub
        Else
            ' Redraws at the new size; UpdateMagnifier swaps in a new bitmap when pbWord's size
            ' changed.
            UpdateMagnifier()
        End If
    End Sub

    Sub SizeControls()
        ' A failure while setting heights jumps to sldHistoryError and goes on with the width
        ' step; a failure there skips to the end.
        On Error GoTo sldHistoryError
        ' Example: a form 300 wide and 200 high gives pbWord 261 by 159, with sldHistory placed at
        ' x 261 and 159 high.
        pbWord.Height = Me.Height - 41
        sldHistory.Height = pbWord.Height
sldHistoryError:
        sldHistory.Visible = True
        On Error GoTo pbWordError

        Dim targetWidth As Short
        targetWidth = Me.Width - 39
        ' Clamped at zero so a very narrow form cannot set a negative width.
        If targetWidth < 0 Then targetWidth = 0
        pbWord.Width = targetWidth

        sldHistory.Left = pbWord.Width
pbWordError:
        On Error GoTo 0
    End Sub

    Sub ClearBuffers()
        ClearHistory()
    End Sub

    Sub InvalidateMagPicture()
        On Error GoTo Trap
        ' Clearing the flag makes the next UpdateMagnifier fetch the page picture again.
        bDisplayedPictureValid = False
        If objDisplayedPicture IsNot Nothing Then
            objDisplayedPicture.Dispose()
            objDisplayedPicture = Nothing
        End If
        Exit Sub
Trap:
        Assert(False, "frmHighlightDisplay::InvalidateMagPicture()")
        Resume Next
    End Sub

    Sub UpdateMagnifier()
        On Error GoTo Trap
        If Not NoActiveDocument() Then
            ' Ensures pbWord has a bitmap matching its current size before anything is drawn.
            ConditionallyReplacePbWordBitmap()
            ' In picture mode this only refreshes the cached page picture, since DisplayImageWord
            ' draws the image history; otherwise the text history is redrawn into the existing
            ' bitmap.
            If Document(ActiveDocumentTag()).IsDisplayingPicture And bMagnifyImage Then
                With pbWord
                    'Render old picture
                    If Not bDisplayedPictureValid Then
                        objDisplayedPicture = Document(ActiveDocumentTag()).ImageControl.Picture
                        bDisplayedPictureValid = True
                    End If
                End With
            Else
                With pbWord
                    textHistoryRender.GetHistoryTextRenderedIntoBitmap(.Image, wordHistoryList)
                End With
            End If
        End If

        Exit Sub
Trap:
        Assert(False, "frmHighlightDisplay::UpdateMagnifier()")
        ' Errors raise an assertion and execution carries on at the following statement.
        Resume Next
    End Sub

    ''' <summary>
    ''' With bMagnifyImage set, crops the word's rectangle from the page picture into the image
    ''' history; otherwise joins hyphen-split OCR words into one string for DisplayWordString.
    ''' Nothing happens without an active document, or in image mode when WordNum is 0.
    ''' </summary>
    Sub DisplayImageWord(ByRef WordNum As Integer)
        Dim w As VWord
        Dim bLastWord As Boolean
        Dim j As Short
        Dim tSW As String
        Dim tOcr As String
        Dim CurrentDocumentTag As Short

        CurrentDocumentTag = ActiveDocumentTag()

        If CurrentDocumentTag > 0 Then
            If bMagnifyImage Then
                'Render new picture
                If WordNum <> 0 Then
                    w = VirGetWordN(CurrentDocumentTag, OcrPage(Document(CurrentDocumentTag).NumOcrPage), CShort(WordNum))
                    ' A non-positive WordID means no such word, so nothing is added.
                    If w.WordID <= 0 Then GoTo ExitProc

                    ' Reloads the page picture if it was invalidated, because the crop below reads
                    ' objDisplayedPicture.
                    If Not bDisplayedPictureValid Then
                        Me.UpdateMagnifier()
                    End If
                    ' Rect edges are inclusive, hence the +1: left 10 and right 19 give width 10.
                    Dim width As Integer = (RectRight(CurrentDocumentTag, w.vRect) + 1 - RectLeft(CurrentDocumentTag, w.vRect))
                    Dim height As Integer = (RectBottom(CurrentDocumentTag, w.vRect) + 1 - RectTop(CurrentDocumentTag, w.vRect))
                    Dim r As New Rectangle(RectLeft(CurrentDocumentTag, w.vRect), RectTop(CurrentDocumentTag, w.vRect), width, height)

                    Dim thumbnailMaker As New KUtils.KThumbnailMaker
                    ' Target size equals the rectangle's size, so the crop keeps its scale; the
                    ' new bitmap then belongs to the image history.
                    Dim wordImage As Bitmap = thumbnailMaker.GetResizedPartialBitmap(objDisplayedPicture, r, r.Width, r.Height)
                    AppendToImageHistoryList(wordImage)

                    With pbWord
                        imageHistoryRender.RenderFull(.Image, imageHistoryList)
                    End With
                End If
            Else
                tSW = ""
                bLastWord = False
                j = CShort(WordNum)

                ' Any error inside the loop, such as from VirGetWordN, jumps to NormalExit and
                ' shows whatever text was collected.
                On Error GoTo NormalExit
                Do
                    w = VirGetWordN(CurrentDocumentTag, OcrPage(Document(CurrentDocumentTag).NumOcrPage), j)
                    tOcr = FixOCRUnicode(w.text)
                    ' A trailing hyphen continues into the next OCR word: "magni-" and "fier" give
                    ' "magnifier" when HyphenDeservesRemoval agrees, or "magni-fier" otherwise.
                    If WordEndsInHyphen(tOcr) Then
                        If HyphenDeservesRemoval(tOcr) Then
                            tSW = tSW & Microsoft.VisualBasic.Left(tOcr, Len(tOcr) - 1)
                        Else
                            tSW = tSW & tOcr
                        End If
                        j = j + 1
                    Else
                        tSW = tSW & tOcr
                        bLastWord = True
                    End If
                Loop Until bLastWord

NormalExit:
                On Error GoTo 0
                DisplayWordString(tSW)

            End If
        End If
ExitProc:
    End Sub

    Sub DisplayWordString(ByVal word As String)
        If Me.InvokeRequired Then
            ' Calls from other threads are posted asynchronously to the UI thread, which owns the
            ' history and pbWord.
            Me.BeginInvoke(Sub() Me.DisplayWordString(word))
        Else
            ' Words arriving with no active document are dropped, not added to the history.
            If ActiveDocumentTag() = 0 Then Exit Sub

            AppendToWordHistoryList(word)

            With pbWord
                textHistoryRender.GetHistoryTextRenderedIntoBitmap(.Image, wordHistoryList)
            End With
        End If

    End Sub

    ''' <summary>
    ''' FirstCharNum and LastCharNum are 1-based positions in FullPageStr; zero in either or a
    ''' reversed range shows nothing.
    ''' </summary>
    Sub DisplayTextWord(ByRef FirstCharNum As Integer, ByRef LastCharNum As Integer)
        Dim tSW As String
        'Display word w on magnifier


        If ActiveDocumentTag() = 0 Then Exit Sub

        If ((FirstCharNum <> 0) And (LastCharNum <> 0) And (FirstCharNum <= LastCharNum)) Then
            ' Mid takes LastCharNum - FirstCharNum characters: 5 and 9 give the four characters at
            ' positions 5 to 8.
            tSW = Mid(FullPageStr, FirstCharNum, LastCharNum - FirstCharNum)
            tSW = RemoveHyphen(tSW)
            DisplayWordString(tSW)
        End If
    End Sub

    Sub ClearMagnifier()
        Dim emptyList As New List(Of String)

        pbWord.ResetText()

        If pbWord.Image IsNot Nothing Then
            With pbWord
                ' Rendering an empty list paints a blank background and leaves the stored history
                ' untouched.
                textHistoryRender.GetHistoryTextRenderedIntoBitmap(.Image, emptyList)
            End With
        End If
    End Sub

    Sub GetMagnifyDC()
    End Sub

    Sub ReleaseMagnifyDC()
    End Sub

    ''' <summary>
    ''' Changes only how many items the renderers draw; the lists still hold up to
    ''' MAX_HISTORY_ITEM_COUNT entries.
    ''' </summary>
    Private Sub SetHistoryLength(newHistoryLength As Integer)
        desiredHistoryLength = newHistoryLength
        textHistoryRender.HistoryItemCount = newHistoryLength
        imageHistoryRender.HistoryItemCount = newHistoryLength
        ttHistoryLength.SetToolTip(sldHistory, desiredHistoryLength.ToString)
        UpdateMagnifier()
    End Sub

    Private Sub sldHistory_ValueChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles sldHistory.ValueChanged
        ' Maps the inverted slider position back to a history length.
        SetHistoryLength(GetMagnifierHistoryLengthFromTrackBarValue(sldHistory.Value))
    End Sub

    Private Sub sldHistory_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles sldHistory.Enter
        On Error Resume Next
        ' Moves focus off the track bar whenever it is entered.
        pbWord.Focus()
    End Sub

    Private Sub sldHistory_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles sldHistory.Scroll
        SetHistoryLength(GetMagnifierHistoryLengthFromTrackBarValue(sldHistory.Value))
    End Sub

    Private Function GetTrackBarValueFromMagnifierHistoryLength(magnifierHistoryLength As Integer)
        ' Mirrors the length within the slider range and clamps it: with range 1 to 15, a length
        ' of 20 gives -4, raised to 1.
        Dim inverse As Object = (sldHistory.Maximum + sldHistory.Minimum) - magnifierHistoryLength
        If inverse < sldHistory.Minimum Then
            inverse = sldHistory.Minimum
        ElseIf inverse > sldHistory.Maximum Then
            inverse = sldHistory.Maximum
        End If
        Return inverse
    End Function

    Private Function GetMagnifierHistoryLengthFromTrackBarValue(trackBarValue As Integer)
        ' Reverse mapping, unclamped: position 11 with range 1 to 15 gives 5.
        Return (sldHistory.Maximum + sldHistory.Minimum) - trackBarValue
    End Function

    Private Sub ConditionallyReplacePbWordBitmap()
        If pbWord.Image Is Nothing Then
            'This can occur when the control is initializing.  There is no existing bitmap, so in all cases we should replace the bitmap.
            ReplacePbWordBitmap()
            Return
        End If

        ' Compares with the size recorded at the last replacement, not the bitmap's own size.
        If pbWordLastRenderedControlSize.Width <> pbWord.Width Or _
            pbWordLastRenderedControlSize.Height <> pbWord.Height Then
            'Existing bitmap does not match the size of the control
            ReplacePbWordBitmap()
        End If
    End Sub

    Private Sub ReplacePbWordBitmap()
        ' Detaches the old bitmap before disposing it so the control never paints a disposed
        ' image.
        Dim oldImage As Bitmap = pbWord.Image
        pbWord.Image = Nothing
        If oldImage IsNot Nothing Then oldImage.Dispose()

        ' Recorded so ConditionallyReplacePbWordBitmap can detect a later resize.
        pbWordLastRenderedControlSize = New Size(pbWord.Width, pbWord.Height)

        pbWord.Image = textHistoryRender.GetNewCleanBitmap(pbWord.Width, pbWord.Height)
    End Sub

    Private Sub frmHighlightDisplay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' User closes become a hide, so the form survives and VisibleChanged still saves its
        ' settings; other close reasons proceed.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub


    Private Sub frmHighlightDisplay_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' On every hide, copies bounds and history length into the globals read by Load, then
        ' saves them; bounds are stored in twips via gTwipsPerPixel, the history length as is.
        If Not Me.Visible Then
            On Error Resume Next
            gMagWindowTop = Me.Top
            gMagWindowLeft = Me.Left
            gMagWindowHeight = Me.Height
            gMagWindowWidth = Me.Width
            gMagWindowHistoryLength = desiredHistoryLength

            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "MagnifyWindowTop", gMagWindowTop * gTwipsPerPixel)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "MagnifyWindowLeft", gMagWindowLeft * gTwipsPerPixel)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "MagnifyWindowHeight", gMagWindowHeight * gTwipsPerPixel)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "MagnifyWindowWidth", gMagWindowWidth * gTwipsPerPixel)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "MagnifyWindowHistoryLength", gMagWindowHistoryLength)
        End If
    End Sub
End Class
