Option Strict Off
Option Explicit On
Option Compare Text

' Names, default layouts and saved state of the four customizable bars of the classic window.
' Bars 0 and 1 hold buttons (BUTTONID_xxx), bars 2 and 3 controls
' (CONTROLID_xxx); a default gives an item's position on the bar, from 1, or -1 when it is not on it.
Partial Module Toolbars

    Private ReadOnly BarSections() As String = {"ButtonBarOneCustomization", "ButtonBarTwoCustomization", "ComboBarOneCustomization", "ComboBarTwoCustomization"}
    Private ReadOnly BarNameMsgs() As Integer = {8428, 8458, 8443, 8468}
    Private ReadOnly BarNames(3) As String

    ' Items of each bar, in their default order.
    Private ReadOnly Bar0Default() As Short = {BUTTONID_NEW, BUTTONID_OPEN, BUTTONID_SAVE, BUTTONID_PRINT, BUTTONID_SCAN, _
        BUTTONID_BACK, BUTTONID_READ, BUTTONID_FORWARD, BUTTONID_DEFINITION, BUTTONID_SYNONYMS, BUTTONID_SYLLABLES, _
        BUTTONID_SPELL, BUTTONID_YELLOW, BUTTONID_GREEN, BUTTONID_CYAN, BUTTONID_MAGENTA, BUTTONID_ERASE, _
        BUTTONID_NOTE, BUTTONID_STICKYNOTE, BUTTONID_TEXT, BUTTONID_VOICENOTE, BUTTONID_BOOKMARKS, _
        BUTTONID_SPELLCHECK, BUTTONID_WORDPREDICTION, BUTTONID_OPTIONS, BUTTONID_HELP}
    Private ReadOnly Bar1Default() As Short = {BUTTONID_AUDIBLE, BUTTONID_CLOSE, BUTTONID_DELETE, BUTTONID_PAGETHUMB, _
        BUTTONID_THUMBVIEW, BUTTONID_MAGNIFY, BUTTONID_READTHEWEB, BUTTONID_BLANKS, BUTTONID_NOTEOPTS, BUTTONID_UNDERTEXT, _
        BUTTONID_ZONEEDIT, BUTTONID_BACKCOLOR, BUTTONID_WORDPICTURE, BUTTONID_TEACHERNOTE, BUTTONID_PEACH, BUTTONID_GRAY, _
        BUTTONID_CIRCLE_RED, BUTTONID_CIRCLE_BLUE, BUTTONID_EXTRACT_TEXT, BUTTONID_EXTRACT_ANNS, BUTTONID_HEADERFOOTER, _
        BUTTONID_COLUMNNOTE, BUTTONID_NOTESNIPPET, BUTTONID_EXTRACT_ANNS_TOCOLNOTE, BUTTONID_FLOATINGWORDLIST, _
        BUTTONID_ADDEDITHYPERLINK, BUTTONID_ONLTRANSLATE, BUTTONID_HUMANPRONUNCIATION, BUTTONID_MYACCOUNT, BUTTONID_IMAGEREADER}
    Private ReadOnly Bar2Default() As Short = {CONTROLID_MODE, CONTROLID_UNIT, CONTROLID_WPM, CONTROLID_READINGBUTTONS, _
        CONTROLID_ZOOM, CONTROLID_PAGE, CONTROLID_LANGUAGE, CONTROLID_VOICE}
    Private ReadOnly Bar3Default() As Short = {CONTROLID_FONT, CONTROLID_SIZE, CONTROLID_STYLE, CONTROLID_ALIGNMENT, _
        CONTROLID_SPACING, CONTROLID_WRITINGBUTTONS, CONTROLID_WRITINGVIEW}

    ''' <summary>Default position (from 1) of an item in a default list, -1 when it is not in it.</summary>
    Public Function DefaultPosition(ByVal items() As Short, ByVal nItem As Short) As Short
        If items Is Nothing Then Return -1
        Dim i As Integer = Array.IndexOf(items, nItem)
        Return CShort(If(i < 0, -1, i + 1))
    End Function

    Public Function TB0ButtonDefaults(ByVal nButton As Short) As Short
        Return DefaultPosition(Bar0Default, nButton)
    End Function

    Public Function TB1ButtonDefaults(ByVal nButton As Short) As Short
        Return DefaultPosition(Bar1Default, nButton)
    End Function

    Public Function TB2ButtonDefaults(ByVal nControl As Short) As Short
        Return DefaultPosition(Bar2Default, nControl)
    End Function

    Public Function TB3ButtonDefaults(ByVal nControl As Short) As Short
        Return DefaultPosition(Bar3Default, nControl)
    End Function

    ' The user's name of a bar, read from the settings the first time (default: the bar's message).
    Private Function GetBarName(ByVal n As Integer) As String
        If BarNames(n) Is Nothing Then BarNames(n) = GetFromPrefFile(BarSections(n), "ToolbarName", GetMsg(BarNameMsgs(n)))
        Return BarNames(n)
    End Function

    Public Property ToolbarName_0 As String
        Get
            Return GetBarName(0)
        End Get
        Set(ByVal value As String)
            BarNames(0) = value
        End Set
    End Property

    Public Property ToolbarName_1 As String
        Get
            Return GetBarName(1)
        End Get
        Set(ByVal value As String)
            BarNames(1) = value
        End Set
    End Property

    Public Property ToolbarName_2 As String
        Get
            Return GetBarName(2)
        End Get
        Set(ByVal value As String)
            BarNames(2) = value
        End Set
    End Property

    Public Property ToolbarName_3 As String
        Get
            Return GetBarName(3)
        End Get
        Set(ByVal value As String)
            BarNames(3) = value
        End Set
    End Property

    ''' <summary>The size or visibility of button bar nTBID (TBI_ID_0 or TBI_ID_1) changed: it is kept in the settings.</summary>
    Public Sub SetTBDirty(ByVal nTBID As Short)
        Select Case nTBID
            Case TBI_ID_0
                SaveToPrefFile(BarSections(0), "ToolbarVisible", CStr(gTBVisible_0))
                SaveToPrefFile(BarSections(0), "ToolbarSize", CStr(gTBSize_0))
            Case TBI_ID_1
                SaveToPrefFile(BarSections(1), "ToolbarVisible", CStr(gTBVisible_1))
                SaveToPrefFile(BarSections(1), "ToolbarSize", CStr(gTBSize_1))
        End Select
    End Sub

    ''' <summary>Name of the button set being saved or loaded ("" for none).</summary>
    Public Sub SetButtonSetName(ByVal sName As String)
        gButtonSetName = If(sName, "")
    End Sub

    ''' <summary>
    ''' Separator flags from their saved form "|3|7|": arr(3) and arr(7) become True, the others
    ''' False. Positions outside the array are ignored.
    ''' </summary>
    Public Sub ParseSeparatorStringIntoArray(ByVal sSeparators As String, ByRef arr() As Boolean)
        If arr Is Nothing Then Exit Sub
        For i As Integer = 0 To UBound(arr)
            arr(i) = False
        Next
        If String.IsNullOrEmpty(sSeparators) Then Exit Sub
        For Each part As String In sSeparators.Split("|"c)
            Dim n As Integer
            If Integer.TryParse(part.Trim(), n) AndAlso n >= 0 AndAlso n <= UBound(arr) Then arr(n) = True
        Next
    End Sub

    ''' <summary>After the bars changed: highlighter names and the checked highlighter are shown again.</summary>
    Public Sub UpdateHighlightUI()
        On Error Resume Next
        SetHighlighterNames()
        If gInHighlightMode Then
            SelectHighlighter(GetCurrentHighlighterFeature())
        Else
            SelectHighlighter(HighlighterFeature.None)
        End If
    End Sub

End Module
