Option Strict Off
Option Explicit On

Partial Friend Class frmMDI

    ''' <summary>Open With shows Word and WordPad only when each is available.</summary>
    Private Sub CheckConvertersAvailable()
        Dim bWord As Boolean = MSWordAvailable()
        Dim bWordPad As Boolean = MSWordPadAvailable()
        mnuOpenWithWord.Visible = bWord
        mnuOpenWithWordPad.Visible = bWordPad
        ShowFeature(ButtonFeature.OpenWithEditor, bWord Or bWordPad)
    End Sub

    ''' <summary>Large message boxes start at their default; the user settings may change it later.</summary>
    Private Sub InitDialogEnlargement()
        gUseLargeMessageBoxes = gUseLargeMessageBoxesDefault
    End Sub

    ''' <summary>The toolbar settings the customize dialog saves: toggles shown, alignment, last highlight bar, separators.</summary>
    Private Sub LoadCustomToolbars()
        On Error GoTo ErrorHandler
        Toolbars.gShowToolbarToggles = GetBoolFromPrefFile(strRegViewKeyName, Toolbars.strRegViewKeyValueToggles, CBool(Toolbars.gTBTogglesDefault))
        gTBAlign = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueTBAlign, 1)
        gTB1HLChangeMostRecently = GetBoolFromPrefFile("TB0orTB1HLChangeMostRecently", "TB1HLChangeMostRecently", False)
        ' Separators of the two button bars, saved as positions such as "3|7|".
        Dim sections() As String = {"ButtonBarOneCustomization", "ButtonBarTwoCustomization"}
        For nTBID As Short = 0 To 1
            For Each sPos As String In GetFromPrefFile(sections(nTBID), "SeparatorPositions", "").Split("|"c)
                Dim nPos As Short
                If Short.TryParse(sPos, nPos) Then Toolbars.SetTBSeparatorEnabled(nTBID, nPos, True)
            Next
        Next
        Exit Sub
ErrorHandler:
        Assert(False, "frmMDI::LoadCustomToolbars()")
        Resume Next
    End Sub

    ''' <summary>Column notes are kept as XML in the user's note folder; this makes the folder ready.</summary>
    Private Sub ConvertColumnNotesFile()
        On Error GoTo ErrorHandler
        FoundValidNoteFile()
        Exit Sub
ErrorHandler:
        Assert(False, "frmMDI::ConvertColumnNotesFile()")
    End Sub

    ''' <summary>The customize toolbars dialog.</summary>
    Private Sub CustomizeToolbars()
        KWSLogDataPoint(Datapoints.ActionIndex.TOOLBARCUSTOMIZATIONDIALOGINVOKED, "")
        Using dlg As New frmToolbars
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>Line spacing combo: items 0, 1, 2 are single, double, triple spacing.</summary>
    Private Sub ComboLineSpacingClicked(ByVal nIndex As Integer)
        If nIndex < 0 Or nIndex > 2 Then Exit Sub
        TextBoxModule.ChangeLineSpacing(CShort(nIndex + 1))
    End Sub

    ''' <summary>
    ''' Handlers of module events for the classic window: a file handed over on start-up opens here,
    ''' and a reopened last-read file starts reading.
    ''' </summary>
    Private Sub InitializeEventHandlers()
        AddHandler modTopLevel.FileOpenedOnStartup, Sub(filename As String)
                                                        Me.Activate()
                                                        OpenFile(filename, False, "", False, False, False, False, False, False, "")
                                                    End Sub
        AddHandler LastFileReadModule.LastReadFileLoadedStartReading, Sub()
                                                                          Dim tag As Short = ActiveDocumentTag()
                                                                          If tag <= 0 Then Exit Sub
                                                                          PickInitialDocView(tag)
                                                                          Document(tag).Show()
                                                                          StartReadingCommand()
                                                                      End Sub
    End Sub

End Class
