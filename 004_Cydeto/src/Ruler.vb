' Draws and maintains a ruler strip (pctRuler) on each open document window: tick marks with
' numbered labels, a horizontal baseline, left and right margin lines, and tab stop labels.
' SetUpRuler is the entry point. It clears the old ticks, builds inch or centimeter ticks for
' every live document, and then UpdateRulerMarkers places the margin lines and tab labels for the
' active document only. Each line is held as a lineStruct and painted by DrawLineStruct. The Move
' and Change helpers update a struct and invalidate the area it covered before and after the
' change so the control repaints. Every routine that walks documents skips slots that are Nothing
' or marked Deleted, and starts at index 1.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

Module Ruler
    Private Const MARKERTYPE_FULL As Short = 0
    Private Const MARKERTYPE_QUARTER As Short = 1
    Private Const MARKERTYPE_HALF As Short = 2
    Private Const MARKERTYPE_THREEQUARTER As Short = 3
    ''' <summary>
    ''' Describes one straight line drawn on a control, with coordinates in the control's pixels and
    ''' Wid as the pen width. arrLines(0) is the left margin line, arrLines(1) the right margin line
    ''' and arrLines(2) the horizontal baseline; tick marks live in arrRulerVert. Visible decides
    ''' whether DrawLineStruct paints the line and whether most helpers invalidate it.
    ''' </summary>
    Public Structure lineStruct
        Dim X1 As Integer
        Dim X2 As Integer
        Dim Y1 As Integer
        Dim Y2 As Integer
        Dim Wid As Single
        Dim Clr As System.Drawing.Color
        Dim Visible As Boolean
    End Structure
    ''' <summary>
    ''' Set by SetUpRuler while rulers are being rebuilt; any call to ShowDisabledRuler or
    ''' ShowEnabledRuler made while it is True returns at once.
    ''' </summary>
    Private bSetUpInProgress As Boolean


    ''' <summary>
    ''' Returns a fixed 1440 twips per inch whatever the real screen is; SetRightMargin multiplies
    ''' it by 0.25 to get a 360-twip default margin.
    ''' </summary>
    Public Function GetScreenTwipsPerInch() As Short
        GetScreenTwipsPerInch = 1440
    End Function
    Public Sub RemoveExistingRulerMarkers()
        On Error GoTo ErrHandler
        If NoActiveDocument() Then
            Exit Sub
        End If
        Dim Idx As Short
        Dim I As Short
        Dim Doc As Short
        ' ==================================
        ' Delete existing vertical ruler lines and labels
        ' ==================================
Document1:
        ' Walks every document slot from 1, skipping unloaded or deleted ones, so ticks are
        ' cleared on all windows, not only the active one.
        For Doc = 1 To UBound(Document)
            If Document(Doc) Is Nothing Then
                ' never existed or was unloaded
            ElseIf DocState(Doc).Deleted Then
                ' never existed or was unloaded
            Else
                With Document(Doc)
                    For Idx = 0 To .NumVertLines - 1
                        ' Hiding a tick through the helper invalidates its area, so the ruler
                        ' repaints without it before the array is discarded.
                        If .arrRulerVert(Idx).Visible = True Then ChangeLineStructVisibility(.pctRuler, .arrRulerVert(Idx), False)
                    Next
                    ReDim .arrRulerVert(0)
                    If Not .arrRulerLabels Is Nothing Then
                        For Idx = 0 To .arrRulerLabels.Length - 1
                            If (Not .arrRulerLabels(Idx) Is Nothing) Then
                                ' Each label is detached from the ruler before disposal, and the
                                ' array is then cut to one empty slot, so the next setup creates
                                ' fresh labels.
                                .pctRuler.Controls.Remove(.arrRulerLabels(Idx))
                                .arrRulerLabels(Idx).Dispose()
                            End If
                        Next
                    End If
                    ReDim .arrRulerLabels(0)
                    ' SetUpInchRuler starts its loop at NumVertLines + 1 and keeps adding to
                    ' RulerMarker, so both must be zeroed here before it runs.
                    .NumVertLines = 0
                    .RulerMarker = 0
                End With
            End If
        Next Doc


        Exit Sub
ErrHandler:
        ' Resume Next continues with the statement after the one that failed, so an error on one
        ' document does not stop the others being cleared.
        OCR.Assert(0, "RemoveExistingRulerMarkers")
        Resume Next
    End Sub
    '------------------------------------------------------------------
    Public Sub SetLeftMargin(ByVal DocTag As Short, ByVal Value As Integer, Optional ByVal bNoMarkDirty As Boolean = False)
        ' Value is in pixels. Nothing happens when no valid tag is given or the window shows a
        ' picture.
        On Error GoTo ErrHandler
        If DocTag <= 0 Then Exit Sub
        With Document(DocTag)
            If (.IsDisplayingPicture()) Then ' Only available in text mode.
                Exit Sub
            End If

            ' When the text box is TextBox2, the requested margin is ignored and a 3-pixel margin
            ' is used; any value below 1 also falls back to 3.
            If .TextBox.Name = .TextBox2.Name Then
                Value = 3
            End If

            If Value < 1 Then Value = 3
            ' The pixel value becomes twips for the text box. For example, 10 pixels with
            ' gTwipsPerPixel at 15 gives a LeftIndent of 150 twips.
            .TextBox.LeftIndent = Value * gTwipsPerPixel
            ' The margin line's X moves to the pixel value; the -1 arguments keep its Y ends as
            ' they are.
            .LeftMargin = (Value * gTwipsPerPixel)
            ' Pctbuffer and Pctruler have the identical coordinate system.
            'now move the pctRuler line
            MoveLineStruct(.pctRuler, .arrLines(0), Value, -1, Value, -1)

            ' The document is marked dirty only when the caller did not ask to skip it and the
            ' ruler is shown.
            If bNoMarkDirty = False And gShowRuler = True Then
                .MarkDirty()
            End If
        End With
        Exit Sub
ErrHandler:
        OCR.Assert(0, "SetLeftMargin")
        Resume Next
    End Sub
    Public Sub SetRightMargin(ByVal DocTag As Short, ByVal Value As Short, Optional ByVal bNoMarkDirty As Boolean = False)
        On Error GoTo L0
        Dim PixelsFromLeft As Integer
        If DocTag <= 0 Then Exit Sub
        With Document(DocTag)
            If (.IsDisplayingPicture()) Then ' Only available in text mode.
                Exit Sub
            End If

            ' Value arrives in pixels and is converted to twips in place. Everything after this
            ' line works in twips.
            Value = (Value * gTwipsPerPixel)
            If .TextBox.Name = .TextBox2.Name Then
                Value = 0
            End If
            ' A zero result, including the TextBox2 case, becomes a quarter inch: 1440 * 0.25 =
            ' 360 twips.
            If Value < 1 Then
                Value = GetScreenTwipsPerInch() * 0.25
            End If
            .TextBox.RightIndent = Value

            .RightMargin = Value
            ' The right margin line is measured from the document's right edge. For example,
            ' DocWidth 12000 twips minus 360 is 11640, and 11640 \ 15 gives 776 pixels from the
            ' left.
            PixelsFromLeft = (.TextBox.DocWidth - Value) \ gTwipsPerPixel

            ' Pctbuffer and Pctruler have the identical coordinate system.
            ' pctruler and DIB image have identical coordinate systems.
            'now move the pctRuler line
            MoveLineStruct(.pctRuler, .arrLines(1), PixelsFromLeft, -1, PixelsFromLeft, -1)

            If bNoMarkDirty = False And gShowRuler = True Then
                .MarkDirty()
            End If
        End With
        Exit Sub
L0:
        OCR.Assert(0, "SetRightMargin")
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds quarter-centimeter ticks and centimeter labels across the full primary screen width
    ''' for every live document.
    ''' </summary>
    Private Sub SetUpCentimeterRuler()
        On Error GoTo ErrHandler
        If NoActiveDocument() Then
            Exit Sub
        End If
        Dim I As Short
        Dim Idx As Short
        Dim X As Short
        Dim DpiX As Single
        Dim CentimeterSize As Single
        Dim InchFraction As Short
        Dim Number As Short
        Dim gr As Graphics

Document1:
        For Idx = 1 To UBound(Document)
            If Document(Idx) Is Nothing Then
                'never existed or was unloaded
            ElseIf DocState(Idx).Deleted Then
                'never existed or was unloaded
            Else
                With Document(Idx)
                    ' DPI is read from a temporary Graphics of the document window, which is
                    ' disposed straight away.
                    gr = .CreateGraphics()
                    DpiX = gr.DpiX
                    gr.Dispose()
                    ' 10.16 is 2.54 cm per inch times 4, so this is the pixel size of a quarter
                    ' centimeter. At 96 DPI that is about 9.45 pixels.
                    CentimeterSize = DpiX / 10.16

                    ' The margin lines get their width and vertical span here; their X positions
                    ' are set later by UpdateRulerMarkers.
                    .arrLines(0).Wid = 3
                    .arrLines(0).Y1 = 0
                    .arrLines(0).Y2 = 28

                    .arrLines(1).Wid = 3
                    .arrLines(1).Y1 = 0
                    .arrLines(1).Y2 = 28


                    ' The baseline runs from 0 to the primary screen width at Y 14, so it spans
                    ' the ruler however wide the window grows.
                    .arrLines(2).X1 = 0
                    .arrLines(2).X2 = Screen.PrimaryScreen.Bounds.Width

                    .arrLines(2).Wid = 2
                    .arrLines(2).Y1 = 14
                    .arrLines(2).Y2 = 14
                    .arrLines(2).Visible = True

                    ' This is the number of quarter-centimeter steps across the screen. For
                    ' example, 1920 / 9.45 rounds to 203 ticks.
                    InchFraction = CShort(Screen.PrimaryScreen.Bounds.Width / CentimeterSize)
                    Number = 0
                    .NumVertLines = 0
                    .RulerMarker = 0
                    ' This routine resets its own counters, unlike the inch version. Slot 0 is
                    ' kept hidden at X 0 and is never drawn as a tick.
                    ReDim Preserve .arrRulerVert(InchFraction)
                    .arrRulerVert(0).Visible = False
                    .arrRulerVert(0).X1 = 0
                    ' Number cycles 1, 2, 3, 0. The 2 gives a half-height tick, 1 and 3 give
                    ' quarter ticks, and 0 gives a full-height tick on every fourth step, which is
                    ' a whole centimeter.
                    For I = .NumVertLines + 1 To InchFraction
                        .RulerMarker = .RulerMarker + 0.25
                        Number = Number + 1
                        If Number > 3 Then Number = 0
                        If Number <> 0 Then
                            If Number = 2 Then ' half inch marker
                                .arrRulerVert(I).Y1 = CInt(.pctRuler.Height / 4)
                                .arrRulerVert(I).Y2 = CInt(.pctRuler.Height / 2 + .pctRuler.Height / 4)
                            Else ' quarter marker
                                .arrRulerVert(I).Y1 = CInt(.pctRuler.Height / 4)
                                .arrRulerVert(I).Y2 = CInt(.pctRuler.Height / 2)
                            End If
                        Else ' whole marker
                            .arrRulerVert(I).Y1 = 2
                            .arrRulerVert(I).Y2 = .pctRuler.Height - 2
                        End If
                        ' Each X is computed from the tick index, so rounding does not build up.
                        ' Tick 4 at 9.45 pixels lands at CInt(37.8) = 38.
                        .arrRulerVert(I).X1 = CInt(I * CentimeterSize)
                        .arrRulerVert(I).X2 = .arrRulerVert(I).X1
                        .arrRulerVert(I).Wid = 1
                        .arrRulerVert(I).Visible = True
                        .arrRulerVert(I).Clr = System.Drawing.Color.Black
                        ' The label array grows with one spare slot whenever the tick index
                        ' reaches its end.
                        If .arrRulerLabels.Length <= I Then ReDim Preserve .arrRulerLabels(I + 1)
                        ' A missing label is created from the size and location of the template
                        ' label _lblRulerNumber_0 and added to the ruler control.
                        If (.arrRulerLabels(I) Is Nothing) Then
                            .arrRulerLabels(I) = New Label
                            .arrRulerLabels(I).Location = ._lblRulerNumber_0.Location
                            .arrRulerLabels(I).Size = ._lblRulerNumber_0.Size
                            .arrRulerLabels(I).AutoSize = True
                            .pctRuler.Controls.Add(.arrRulerLabels(I))
                        End If
                        ' RulerMarker grows by 0.25 per tick, so on every fourth tick it is a
                        ' whole number (1, 2, 3 …) and that becomes the label text; other labels
                        ' are blanked.
                        If Number = 0 Then
                            .arrRulerLabels(I).Text = .RulerMarker
                        Else
                            .arrRulerLabels(I).Text = ""
                        End If
                        ' The label's right edge is placed 3 pixels past the tick, so the number
                        ' sits just left of its mark.
                        .arrRulerLabels(I).Left = .arrRulerVert(I).X1 - .arrRulerLabels(I).Width + 3
                        .arrRulerLabels(I).Visible = True
                        .NumVertLines = .NumVertLines + 1
                    Next
                    ' Refresh forces an immediate repaint so the new ticks show without waiting
                    ' for another invalidation.
                    .pctRuler.Refresh()
                End With
            End If
        Next Idx


        Exit Sub
ErrHandler:
        OCR.Assert(0, "SetUpCentimeterRuler")
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds quarter-inch ticks and inch labels across the screen width. It relies on
    ''' RemoveExistingRulerMarkers having zeroed NumVertLines and RulerMarker first.
    ''' </summary>
    Private Sub SetUpInchRuler()
        On Error GoTo ErrHandler
        If NoActiveDocument() Then
            Exit Sub
        End If
        Dim I As Short
        Dim Idx As Short
        Dim X As Short
        Dim DpiX As Single
        Dim InchSize As Single
        Dim InchFraction As Short
        Dim Number As Short
        Dim gr As Graphics
        Dim line As lineStruct
        ' ==================================
        ' Draw horizontal ruler line and ruler markers
        ' ==================================
Document1:
        For Idx = 1 To UBound(Document)
            If Document(Idx) Is Nothing Then
                'never existed or was unloaded
            ElseIf DocState(Idx).Deleted Then
                'never existed or was unloaded
            Else
                With Document(Idx)
                    gr = .CreateGraphics()
                    DpiX = gr.DpiX
                    gr.Dispose()
                    ' This is the pixel size of a quarter inch; at 96 DPI it is 24 pixels.
                    InchSize = DpiX / 4

                    .arrLines(0).Wid = 3
                    .arrLines(0).Y1 = 0
                    .arrLines(0).Y2 = 28

                    .arrLines(1).Wid = 3
                    .arrLines(1).Y1 = 0
                    .arrLines(1).Y2 = 28


                    .arrLines(2).X1 = 0
                    .arrLines(2).X2 = Screen.PrimaryScreen.Bounds.Width

                    .arrLines(2).Wid = 2
                    .arrLines(2).Y1 = 15
                    .arrLines(2).Y2 = 15
                    .arrLines(2).Visible = True

                    ' This is the number of quarter-inch ticks across the screen. For example,
                    ' 1920 / 24 = 80.
                    InchFraction = CShort(Screen.PrimaryScreen.Bounds.Width / InchSize)
                    Number = 0
                    ' A plain ReDim clears all entries, so slot 0 has X1 = 0 and serves as the
                    ' start point for the first tick.
                    ReDim .arrRulerVert(InchFraction)
                    .arrRulerVert(0).Visible = False
                    For I = .NumVertLines + 1 To InchFraction
                        .RulerMarker = .RulerMarker + 0.25
                        Number = Number + 1
                        If Number > 3 Then Number = 0
                        If Number <> 0 Then
                            If Number = 2 Then ' half inch marker
                                .arrRulerVert(I).Y1 = CInt(.pctRuler.Height / 4)
                                .arrRulerVert(I).Y2 = CInt(.pctRuler.Height / 2 + .pctRuler.Height / 4)
                            Else ' quarter marker
                                ' Quarter ticks start at the baseline's Y (15) and run down to
                                ' three quarters of the ruler height.
                                .arrRulerVert(I).Y1 = .arrLines(2).Y1
                                .arrRulerVert(I).Y2 = CInt(.pctRuler.Height / 2 + .pctRuler.Height / 4)
                            End If
                        Else ' whole marker
                            .arrRulerVert(I).Y1 = 3
                            .arrRulerVert(I).Y2 = .pctRuler.Height - 3
                        End If
                        ' Each X is the previous tick's rounded X plus InchSize, so at 24 pixels
                        ' the ticks fall at 24, 48, 72, and so on.
                        .arrRulerVert(I).X1 = CInt(.arrRulerVert(I - 1).X1 + InchSize)
                        .arrRulerVert(I).X2 = .arrRulerVert(I).X1
                        .arrRulerVert(I).Wid = 1
                        .arrRulerVert(I).Visible = True
                        .arrRulerVert(I).Clr = System.Drawing.Color.Black
                        If .arrRulerLabels.Length <= I Then ReDim Preserve .arrRulerLabels(I + 1)
                        If (.arrRulerLabels(I) Is Nothing) Then
                            .arrRulerLabels(I) = New Label
                            .arrRulerLabels(I).Location = ._lblRulerNumber_0.Location
                            .arrRulerLabels(I).Size = ._lblRulerNumber_0.Size
                            .arrRulerLabels(I).AutoSize = True
                            .pctRuler.Controls.Add(.arrRulerLabels(I))
                        End If
                        If Number = 0 Then
                            .arrRulerLabels(I).Text = .RulerMarker
                        Else
                            .arrRulerLabels(I).Text = ""
                        End If
                        .arrRulerLabels(I).Left = .arrRulerVert(I).X1 - .arrRulerLabels(I).Width + 3
                        .arrRulerLabels(I).Visible = True
                        .NumVertLines = .NumVertLines + 1
                    Next
                    .pctRuler.Refresh()
                End With
            End If
        Next Idx


        Exit Sub
ErrHandler:
        OCR.Assert(0, "SetUpInchRuler")
        Resume Next
    End Sub

    ' --------------------------------------------------------------
    Public Sub SetUpRuler()
        On Error GoTo ErrHandler
        ' Nothing is built during application start-up or while the ruler option is off.
        If gDuringInit Then Exit Sub

        If gShowRuler = False Then Exit Sub

        ' hard exit: If there's no active document
        If NoActiveDocument() Then
            Exit Sub
        End If
        ' The flag is raised before the rebuild. Clearing must come before building because the
        ' builders depend on the reset counters.
        bSetUpInProgress = True
        RemoveExistingRulerMarkers()

        ' A gRulerUnits value of 1 selects centimeters; any other value gives inches.
        If gRulerUnits = 1 Then
            SetUpCentimeterRuler()
        Else
            SetUpInchRuler()
        End If

        ' have all ruler markers and Leftmargin and Rightmargin
        ' updated position on the ruler.
        ' indentation is updated through AVOCR Internals
        UpdateRulerMarkers()
        ' Margins and tabs are updated only for the active document; the other windows keep their
        ' previous margin line positions.
        bSetUpInProgress = False

        ' we just finished setting up rulers for ALL documents
        ' so we need to call a respective show/ hide function
        ' to mark those that should not be shown.
        Dim DocTag As Short
Document1:
        ' After the rebuild, each live window gets a ruler look. Only text windows that are
        ' neither help nor dictionary windows show a ruler; all others have it hidden.
        For DocTag = 1 To UBound(Document)
            If DocState(DocTag).Deleted Then
                ' never existed or was unloaded
            ElseIf Document(DocTag) Is Nothing Then
                ' never existed or was unloaded
            Else
                With Document(DocTag)
                    ' Only hide the ruler by referring to the window
                    ' mode ONLY IF it is a DisplayingText window.
                    If .IsDisplayingText() _
                            And (Not .FormFileIsHelpFile) _
                                    And (Not .IsDictionaryWindow) Then
                        ' A read-only document or one with editing disabled gets the grey look,
                        ' and the rest get the active look.
                        If .FileReadOnly Or Not .DocEditingEnabled Then
                            ShowDisabledRuler(DocTag)
                        Else
                            ShowEnabledRuler(DocTag)
                        End If
                    Else
                        .pctRuler.Visible = False
                    End If
                End With
            End If
        Next
        bSetUpInProgress = False
        Exit Sub
ErrHandler:
        OCR.Assert(0, "SetUpRuler")
        Resume Next
    End Sub
    ''' <summary>
    ''' Greys out the ruler and hides both margin lines. The flag checks come before the error
    ''' handler is set.
    ''' </summary>
    Public Sub ShowDisabledRuler(ByVal Doc As Short)
        If gShowRuler = False Then Exit Sub
        If bSetUpInProgress = True Then Exit Sub

        On Error GoTo ErrHandler
        With Document(Doc)
            Dim Idx As Short
            .pctRuler.Visible = True
            .pctRuler.BackColor = System.Drawing.Color.Silver
            ' Pctbuffer and Pctruler have the identical coordinate system.
            ' pctruler and DIB image have identical coordinate systems.
            ChangeLineStructColor(.pctRuler, .arrLines(0), System.Drawing.Color.Gray)
            ChangeLineStructColor(.pctRuler, .arrLines(1), System.Drawing.Color.Gray)

            ChangeLineStructVisibility(.pctRuler, .arrLines(0), False)
            ChangeLineStructVisibility(.pctRuler, .arrLines(1), False)

            ' Tick lines and labels in the range 1 to NumVertLines are turned light grey, skipping
            ' slots that have no label.
            For Idx = 1 To .NumVertLines
                If Not (.arrRulerLabels(Idx) Is Nothing) Then
                    .arrRulerLabels(Idx).ForeColor = System.Drawing.Color.LightGray
                    ChangeLineStructColor(.pctRuler, .arrRulerVert(Idx), System.Drawing.Color.LightGray)
                End If
            Next
            ' Tab stop labels are greyed through the 1-based range 1 to NumTabStops.
            For Idx = 1 To .NumTabStops
                .arrTabStopLabels(Idx).BackColor = System.Drawing.Color.Gray
            Next
        End With
        Exit Sub
ErrHandler:
        OCR.Assert(0, "ShowDisabledRuler")
        Resume Next
    End Sub
    ''' <summary>
    ''' Restores the active look: white background, a blue left margin line and a red right margin
    ''' line, both shown.
    ''' </summary>
    Public Sub ShowEnabledRuler(ByVal Doc As Short)
        On Error GoTo ErrHandler
        If gShowRuler = False Then Exit Sub
        If bSetUpInProgress = True Then Exit Sub
        With Document(Doc)
            Dim Idx As Short
            .pctRuler.Visible = True
            .pctRuler.BackColor = System.Drawing.Color.White
            ' Pctbuffer and Pctruler have the identical coordinate system.
            ' pctruler and DIB image have identical coordinate systems.
            ChangeLineStructColor(.pctRuler, .arrLines(0), System.Drawing.Color.Blue)
            ChangeLineStructColor(.pctRuler, .arrLines(1), System.Drawing.Color.Red)

            ChangeLineStructVisibility(.pctRuler, .arrLines(0), True)
            ChangeLineStructVisibility(.pctRuler, .arrLines(1), True)

            For Idx = 1 To .NumVertLines
                If Not (.arrRulerLabels(Idx) Is Nothing) Then
                    ' The label text colour comes from an OLE colour value converted by
                    ' ColorTranslator.
                    .arrRulerLabels(Idx).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
                End If
            Next
            For Idx = 1 To .NumTabStops
                If Not (.arrTabStopLabels(Idx) Is Nothing) Then
                    .arrTabStopLabels(Idx).BackColor = System.Drawing.Color.Red
                End If
            Next
        End With
        Exit Sub
ErrHandler:
        OCR.Assert(0, "ShowEnabledRuler")
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads the active document's indents and tab stops from its text box and moves the ruler's
    ''' margin lines and tab labels to match. The text box values are in twips and the ruler
    ''' positions in pixels.
    ''' </summary>
    Public Sub UpdateRulerMarkers()
        On Error GoTo ErrHandler
        Dim Idx As Short
        Dim DocTag As Short
        DocTag = fileModule.ActiveDocumentTag()
        If DocTag = 0 Then Exit Sub
        If Document(DocTag) Is Nothing Then Exit Sub

        With Document(DocTag)
            '========================================================
            ' Left Margin Stuff
            '========================================================
            ' update Left margin minutiae
            .LeftMargin = .TextBox.LeftIndent
            ' Negative indents are clamped to 0 before they are converted to pixels.
            If .LeftMargin < 0 Then
                .LeftMargin = 0
            End If
            ' Pctbuffer and Pctruler have the identical coordinate system.
            ' pctruler and DIB image have identical coordinate systems.

            'now move the pctRuler line
            MoveLineStruct(.pctRuler, .arrLines(0), .LeftMargin \ gTwipsPerPixel, -1, .LeftMargin \ gTwipsPerPixel, -1)


            '========================================================
            ' Right Margin Stuff
            '========================================================
            ' update Right margin minutiae
            .RightMargin = .TextBox.RightIndent
            ' The right margin is clamped the same way, then drawn at (DocWidth − RightMargin) \
            ' gTwipsPerPixel pixels from the left.
            If .RightMargin < 0 Then
                .RightMargin = 0
            End If

            ' Pctbuffer and Pctruler have the identical coordinate system.
            MoveLineStruct(.pctRuler, .arrLines(1), (.TextBox.DocWidth - .RightMargin) \ gTwipsPerPixel, -1, (.TextBox.DocWidth - .RightMargin) \ gTwipsPerPixel, -1)
            '========================================================
            ' Tab Stop Stuff
            '========================================================
            ' Hide and delete the labels.
            For Idx = 1 To .NumTabStops
                ' Old tab labels are removed and disposed, and their slots set to Nothing, so
                ' AddTabStopLabel builds new ones below.
                .pctRuler.Controls.Remove(.arrTabStopLabels(Idx))
                If Not .arrTabStopLabels(Idx) Is Nothing Then .arrTabStopLabels(Idx).Dispose()
                .arrTabStopLabels(Idx) = Nothing
            Next


            ' Tab labels use 1-based slots, so the text box tab Idx goes to label Idx + 1.
            For Idx = 0 To .TextBox.TabCount - 1
                AddTabStopLabel(Idx + 1)
                ' A tab at 1440 twips with gTwipsPerPixel at 15 is placed at 96 pixels.
                .arrTabStopLabels(Idx + 1).Left = .TextBox.TabLocations(Idx) \ gTwipsPerPixel
                .arrTabStopLabels(Idx + 1).Visible = True
            Next Idx
            ' The count is stored last, so it always matches the labels just built.
            .NumTabStops = .TextBox.TabCount
        End With
        Exit Sub
ErrHandler:
        ' There is no Resume here, so after reporting, the routine ends and leaves any later steps
        ' undone.
        OCR.Assert(0, "UpdateRulerMarkers")
    End Sub

    ''' <summary>
    ''' Makes sure slot idx of the active document's tab label array holds a label on the ruler. A
    ''' new label copies the location, size and colours of the template _shpTabStop_0.
    ''' </summary>
    Public Sub AddTabStopLabel(ByVal idx As Integer)
        Dim tag As Short = fileModule.ActiveDocumentTag
        Dim d As frmChildDoc = Document(tag)
        ' A missing or too-short array is grown with ReDim Preserve to idx + 1, leaving one spare
        ' slot and keeping existing labels.
        If (d.arrTabStopLabels Is Nothing) OrElse (d.arrTabStopLabels.Length <= idx) Then
            ' Extend the array
            ReDim Preserve d.arrTabStopLabels(idx + 1)
        End If

        ' An existing label is reused as it is; the caller sets its position and visibility.
        If d.arrTabStopLabels(idx) Is Nothing Then
            ' First access, creates new element
            d.arrTabStopLabels(idx) = New System.Windows.Forms.Label
            d.arrTabStopLabels(idx).Location = d._shpTabStop_0.Location
            d.arrTabStopLabels(idx).Size = d._shpTabStop_0.Size
            d.arrTabStopLabels(idx).BackColor = d._shpTabStop_0.BackColor
            d.arrTabStopLabels(idx).ForeColor = d._shpTabStop_0.ForeColor

            d.pctRuler.Controls.Add(d.arrTabStopLabels(idx))

        End If
        d = Nothing
    End Sub
    ''' <summary>
    ''' Updates a line's coordinates and invalidates the area it covered both before and after the
    ''' move. A -1 argument keeps that coordinate unchanged.
    ''' </summary>
    Public Sub MoveLineStruct(ByRef objF As Control, ByRef ls As lineStruct, _
                                                ByVal newX1 As Integer, ByVal newY1 As Integer, _
                                                ByVal newX2 As Integer, ByVal newY2 As Integer)
        Dim tmpRect As System.Drawing.Rectangle
        ' The old bounds are taken before any field changes; without this, the line's previous
        ' position would not be erased.
        SetRectFromLS(ls, tmpRect)

        If newX1 <> -1 Then ls.X1 = newX1
        If newX2 <> -1 Then ls.X2 = newX2
        If newY1 <> -1 Then ls.Y1 = newY1
        If newY2 <> -1 Then ls.Y2 = newY2

        ' The old rectangle is widened to also cover the new position, so one invalidation
        ' repaints both.
        GrowRectFromLS(ls, tmpRect)

        ' Hidden lines are not drawn, so moving one needs no repaint.
        If ls.Visible Then objF.Invalidate(tmpRect)
    End Sub
    ''' <summary>
    ''' Works like MoveLineStruct for the pen width, so a thinner line also clears the area of its
    ''' wider self.
    ''' </summary>
    Public Sub ChangeLineStructWidth(ByRef objF As Control, ByRef ls As lineStruct, ByVal newW As Single)
        Dim tmpRect As System.Drawing.Rectangle
        SetRectFromLS(ls, tmpRect)

        ls.Wid = newW

        GrowRectFromLS(ls, tmpRect)

        If ls.Visible Then objF.Invalidate(tmpRect)
    End Sub
    ''' <summary>
    ''' The area is invalidated whatever the new state is, since hiding a line must repaint the area
    ''' it used to cover.
    ''' </summary>
    Public Sub ChangeLineStructVisibility(ByRef objF As Control, ByRef ls As lineStruct, ByVal NewVis As Boolean)
        Dim tmpRect As System.Drawing.Rectangle
        SetRectFromLS(ls, tmpRect)
        ls.Visible = NewVis
        objF.Invalidate(tmpRect)
    End Sub
    ''' <summary>
    ''' The colour is set first; a repaint is only asked for when the line is visible. Its position
    ''' does not change, so the current bounds are enough.
    ''' </summary>
    Public Sub ChangeLineStructColor(ByRef objF As Control, ByRef ls As lineStruct, ByVal clr As System.Drawing.Color)
        ls.Clr = clr

        If ls.Visible Then
            Dim tmpRect As System.Drawing.Rectangle
            SetRectFromLS(ls, tmpRect)
            objF.Invalidate(tmpRect)
        End If
    End Sub
    ''' <summary>
    ''' Computes the bounding rectangle of a line, padded by the pen width on every side and clamped
    ''' at 0. For example, X1 = X2 = 100 with Wid 3 gives X 97 and Width 6.
    ''' </summary>
    Private Sub SetRectFromLS(ByVal ls As lineStruct, ByRef rc As System.Drawing.Rectangle)
        If ls.X1 < ls.X2 Then
            rc.X = ls.X1 - ls.Wid
            rc.Width = ls.X2 - ls.X1
        Else
            rc.X = ls.X2 - ls.Wid
            rc.Width = ls.X2 - ls.X1
        End If
        ' Clamping moves the left or top edge to 0 without shrinking the size, so the rectangle
        ' may reach further right or down than the line does.
        If rc.X < 0 Then rc.X = 0
        rc.Width = rc.Width + ls.Wid + ls.Wid

        If ls.Y1 < ls.Y2 Then
            rc.Y = ls.Y1 - ls.Wid
            rc.Height = ls.Y2 - ls.Y1
        Else
            rc.Y = ls.Y2 - ls.Wid
            rc.Height = ls.Y1 - ls.Y2
        End If
        If rc.Y < 0 Then rc.Y = 0
        ' For Y from 0 to 28 with Wid 3, Y −3 is clamped to 0 and Height becomes 28 + 6 = 34.
        rc.Height = rc.Height + ls.Wid + ls.Wid
    End Sub
    ''' <summary>
    ''' Widens rc in place to the union of itself and the line's padded rectangle.
    ''' </summary>
    Private Sub GrowRectFromLS(ByVal ls As lineStruct, ByRef rc As System.Drawing.Rectangle)
        Dim rcLS As System.Drawing.Rectangle
        SetRectFromLS(ls, rcLS)
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer


        ' The far right and bottom edges become the larger of the two rectangles' edges.
        x2 = rc.X + rc.Width
        x1 = rcLS.X + rcLS.Width
        If x1 > x2 Then x2 = x1

        y2 = rc.Y + rc.Height
        y1 = rcLS.Y + rcLS.Height
        If y1 > y2 Then y2 = y1

        ' The near left and top edges take the smaller values; width and height are then measured
        ' from these new edges.
        If rc.X > rcLS.X Then rc.X = rcLS.X
        If rc.Y > rcLS.Y Then rc.Y = rcLS.Y

        rc.Width = x2 - rc.X
        rc.Height = y2 - rc.Y
    End Sub
    ''' <summary>
    ''' Paints one line when it is visible. When the active document is a sub-document, it also
    ''' writes a file name in white at X1 + 10, level with the close image. It reads the active
    ''' document, not any document tied to g.
    ''' </summary>
    Public Sub DrawLineStruct(ByVal g As System.Drawing.Graphics, ByVal ls As lineStruct)
        Dim DocTag As Short = fileModule.ActiveDocumentTag
        Dim textboxText As String = ""

        If ls.Visible Then
            ' A new pen with the line's colour and width is made per call and disposed at the end.
            Dim tmpPen As New Pen(ls.Clr, ls.Wid)
            g.DrawLine(tmpPen, ls.X1, ls.Y1, ls.X2, ls.Y2)
            ' Note sub-documents use their note file name, and bibliography ones use the source
            ' file name. Either falls back to GetUniqueUntitledDocFileName when the name is empty.
            If ((DocTag > 0) AndAlso (Document(DocTag).IsSubDocument)) Then
                Dim fonta As New Font("Arial", 10, FontStyle.Bold)
                If Document(DocTag).SubDocumentType = SubDocType.Note Then
                    If Document(DocTag).noteFileName = "" Then
                        textboxText = GetUniqueUntitledDocFileName("k3c")
                    Else
                        textboxText = Document(DocTag).noteFileName
                    End If
                End If

                If Document(DocTag).SubDocumentType = SubDocType.Bibliography Then
                    If Document(DocTag).bibliographyData Is Nothing Then
                    Else
                        Dim fileNameEmpty As Boolean
                        fileNameEmpty = String.IsNullOrEmpty(Document(DocTag).bibliographyData.SourceFileName)
                        textboxText = CStr(IIf(fileNameEmpty, GetUniqueUntitledDocFileName("k3b"), Document(DocTag).bibliographyData.SourceFileName))
                    End If
                End If

                ' Only the file name part of the path is drawn. If neither sub-document type
                ' matched, the text stays empty.
                g.DrawString(System.IO.Path.GetFileName(textboxText), fonta, System.Drawing.Brushes.White, ls.X1 + 10, Document(DocTag).imgClose.Top)
                fonta.Dispose()


            End If
            tmpPen.Dispose()
        End If
    End Sub
End Module
