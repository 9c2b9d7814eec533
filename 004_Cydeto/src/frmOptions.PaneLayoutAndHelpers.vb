Option Strict Off
Option Explicit On

Partial Friend Class frmOptions

    ''' <summary>Stored image background colours: GetColor numbers 14 (QBColor light yellow) and up.</summary>
    Public Enum ImageBackgroundColorType As Short
        Yellow = 14
        White = 15
        Rose = 16
        Peach = 17
        Sky = 18
        Gray208 = 19
        Slate = 20
        Granite = 21
    End Enum

    ' The option panes, all shown at the place of the first one beside the category tree.
    Private Function OptionPanes() As Control()
        Return New Control() {fraGeneral, fraReading, fraText, fraImage, fraMagnifier, fraHighlighters, _
                              fraSpellCheck, fraWordPrediction, fraWritingTools, fraScanning, fraKeyMapping}
    End Function

    ''' <summary>Puts every pane at the same place right of the category tree and clears its caption.</summary>
    Private Sub InitializePanelsBoundsAndText()
        Dim nLeft As Integer = tvCategories.Right + 6
        Dim nTop As Integer = tvCategories.Top
        For Each objPane As Control In OptionPanes()
            If objPane Is Nothing Then Continue For
            objPane.Left = nLeft
            objPane.Top = nTop
            objPane.Text = ""
        Next
    End Sub

    Private Function GeneralOptionsActive() As Boolean
        Return fraGeneral.Visible
    End Function

    Private Function ReadingOptionsActive() As Boolean
        Return fraReading.Visible
    End Function

    Private Function ImageOptionsActive() As Boolean
        Return fraImage.Visible
    End Function

    ''' <summary>
    ''' A function caption of the key-mapping lists as it is spoken: without the " *" (changed)
    ''' or " #" (reserved) mark that HotKeySetting.ToString adds, and without accelerators.
    ''' </summary>
    Private Function PrepareKeyMappingFunctionCaptionForReading(ByVal caption As String) As String
        If caption.EndsWith(" *") OrElse caption.EndsWith(" #") Then caption = caption.Substring(0, caption.Length - 2)
        Return StripAmper(caption)
    End Function

    Private Function HighlightersOptionsActive() As Boolean
        Return fraHighlighters.Visible
    End Function

    Private Function KeyMappingOptionsActive() As Boolean
        Return fraKeyMapping.Visible
    End Function

    ''' <summary>Font sizes offered in the lists, in points (no 11, as in the document properties).</summary>
    Private Function GetFontSizes() As String()
        Return New String() {"5", "6", "7", "8", "9", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"}
    End Function

    ''' <summary>Up and down move the selected review item; each needs room in its direction.</summary>
    Private Sub EnableReviewButtons()
        Dim n As Integer = listChkbox.SelectedIndex
        cmdUpChkbtn.Enabled = n > 0
        cmdDownChkbtn.Enabled = n >= 0 And n < listChkbox.Items.Count - 1
    End Sub

    ''' <summary>Update applies only with a function selected.</summary>
    Private Sub EnableUpdateKeyMapping(ByVal bEnable As Boolean)
        _updateKeyMappingButton.Enabled = bEnable And _keyMappingFunctionSelectionComboBox.SelectedIndex >= 0
    End Sub

    ''' <summary>True when another function already uses the key combination (Keys.None is never in use).</summary>
    Private Function CheckHotKeyInUse(ByVal featureId As ButtonFeature, ByVal hotKey As Keys) As Boolean
        If hotKey = Keys.None Or _keyMappingSettings Is Nothing Then Return False
        For Each setting As modHotKeyConfiguration.HotKeySetting In _keyMappingSettings
            If setting.FeatureId <> featureId AndAlso setting.HotKey = hotKey Then Return True
        Next
        Return False
    End Function

    ''' <summary>Lists the functions whose key (with any modifiers) is the one picked in the key combo.</summary>
    Private Sub LoadFunctionsMappedToKeyList()
        _resettingFunctionMappedToKeyList = True
        Try
            With _keyMappingFunctionsMappedToSelectedKeyListBox
                .Items.Clear()
                Dim selected As Object = _keyMappingSelectKeyComboBox.SelectedItem
                If selected IsNot Nothing AndAlso _keyMappingSettings IsNot Nothing Then
                    Dim key As Keys = CType(selected, Keys)
                    For Each setting As modHotKeyConfiguration.HotKeySetting In _keyMappingSettings
                        If setting.Key = key Then .Items.Add(setting)
                    Next
                End If
                .Visible = selected IsNot Nothing
                .SelectedIndex = -1
            End With
        Finally
            _resettingFunctionMappedToKeyList = False
        End Try
    End Sub

    ''' <summary>Drops the magnifier window unless it is in use, so it is rebuilt with the new settings.</summary>
    Private Sub DestroyHighlighDisplayForm()
        If bMagnifierLoaded Then Exit Sub
        Dim f As frmHighlightDisplay = HighlightDisplayForm
        f.Close()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Gives the open editable documents the new background colour, the active one too (the text
    ''' tab gives it only the fonts), and the others that are plain text files (one font
    ''' throughout) the font.
    ''' </summary>
    Private Sub ApplyTextChangesToAllFiles()
        On Error Resume Next
        Dim iActive As Short = ActiveDocumentTag()
        If Document Is Nothing Then Exit Sub
        For i As Short = 1 To CShort(UBound(Document))
            If Document(i) Is Nothing Then Continue For
            With Document(i)
                If .IsEditable() And .IsDisplayingText() Then
                    If i <> iActive And .FormFileIsASCIIText Then
                        TextBoxCheckFonts(i, 0, .TextBox1.TextLength(), (gFontName), (gFontSize), (gFontBold), (gFontItalic), (gFontUnderline), (gTextColor))
                    End If
                    SetTextBoxBackColor(.TextBox1, gBackColor)
                End If
            End With
        Next
    End Sub

End Class
