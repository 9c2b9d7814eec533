' Keeps the per-document state of a child document window: sound and bookmark arrays that grow
' with spare slots and are read or written by index, the selected note's sticky-or-text kind and
' width mode, and the fonts and colours used for sticky and text notes. Note options live in
' fields of the form and are mirrored as keyed values in DALNELIOFile.Tag.
' SaveNoteOptionsToCurrentFile writes those keys, and LoadNoteOptionsFromCurrentFile reads them
' back, falling back to fixed or application-wide values when the file holds none. The change
' handlers take edits either from the user or from the application defaults; only user edits are
' written into the tag, and a default edit is dropped once the file carries its own key. Option
' Compare Text makes every string comparison here case-insensitive, and most methods trap errors
' by asserting and resuming at the next statement, so a bad index or an unparsable value leaves
' the target untouched instead of throwing to the caller.
Option Compare Text

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports ACCESSIBLEIMAGELib
Imports FILECONVERSIONLib
Imports FILESYSTEMLib
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Download
Imports Google.Apis.Drive.v3
Imports Cydeto.fileModule
Imports ModernControls
Imports Newtonsoft.Json
Imports K3LocalReadTheWebHost
Imports K3LocalReadTheWebHost.Commands
Imports fc = FILECONVERSIONLib.KCFileConversion

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements ModernUI.IChildDocument

    'Sound

    Public Sub SetSoundPosition(nIndex As Integer, nNewValue As Integer)
        ' Any run-time error, such as an index past the end of SoundPosition, goes to the handler,
        ' which asserts and resumes at Exit Sub, so the call returns without raising.
        On Error GoTo ErrHandler

        ' The cache is flagged before the write, so it is marked dirty even when the index is out
        ' of range and the write never happens.
        MarkCacheDirty()
        SoundPosition(nIndex) = nNewValue

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::SetSoundPosition()")
        Resume Next
    End Sub

    Public Sub SetSoundTopLeft(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrHandler

        ' Same order as SetSoundPosition: flag the cache first, then store the value.
        MarkCacheDirty()
        SoundTopLeft(nIndex) = nNewValue

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::SetSoundTopLeft()")
        Resume Next
    End Sub

    Public Function GetNumSoundsTemp() As Integer
        GetNumSoundsTemp = nSoundsTemp
    End Function

    ''' <summary>
    ''' Only the counter changes; SoundPositionTemp and SoundIdentTemp keep their size, which in
    ''' this file only RedimSoundsTemp changes.
    ''' </summary>
    Public Sub SetNumSoundsTemp(nNewValue As Integer)
        nSoundsTemp = nNewValue
    End Sub

    Public Sub RedimSoundsTemp(nMaxSounds As Integer)
        On Error GoTo ErrHandler

        ' Eight spare slots are added, and ReDim sets the upper bound, not the length, so asking
        ' for 10 gives bounds 0 to 18, or 19 elements per array. The parameter is ByVal, so the
        ' caller's value is unchanged.
        nMaxSounds = nMaxSounds + 8
        ' Both temp arrays are resized together, and Preserve keeps their existing entries, so one
        ' index still addresses matching entries in the two arrays.
        ReDim Preserve SoundPositionTemp(nMaxSounds)
        ReDim Preserve SoundIdentTemp(nMaxSounds)

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::RedimSoundsTemp()")
        Resume Next
    End Sub

    'Bookmark

    Public Function GetNumBookmarks() As Integer
        GetNumBookmarks = nBookmarks
    End Function

    Public Sub SetNumBookmarks(nNewValue As Integer)
        nBookmarks = nNewValue
    End Sub

    Public Function GetNumBookmarkObjects() As Integer
        If BookmarkAnnotationObjects Is Nothing Then
            GetNumBookmarkObjects = 0
        Else
            ' UBound returns the highest index, not the element count, so a one-slot array and a
            ' missing array both give 0.
            GetNumBookmarkObjects = UBound(BookmarkAnnotationObjects)
        End If
    End Function

    Public Function GetNumBookmarkArrayEntries() As Integer
        If BookmarkPosition Is Nothing Then
            GetNumBookmarkArrayEntries = 0
        Else
            ' Length - 1 equals the upper bound, so after RedimBookmarks(10) this returns 26.
            GetNumBookmarkArrayEntries = BookmarkPosition.Length - 1
        End If
    End Function

    Public Function GetBookmarkObject(nIndex As Short) As annotation
        On Error GoTo ErrHandler

        ' Nothing is assigned first so that a failed lookup returns Nothing. With no array,
        ' GetNumBookmarkObjects gives 0, and index 0 passes the check but raises on access. A
        ' negative index also raises. In both cases the handler asserts, and Resume Next reaches
        ' Exit Function with Nothing still in place.
        GetBookmarkObject = Nothing

        ' Indexes up to and including the upper bound are accepted, matching the UBound-based
        ' count above.
        If nIndex <= GetNumBookmarkObjects() Then
            GetBookmarkObject = BookmarkAnnotationObjects(nIndex)
        End If

        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetBookmarkObject()")
        Resume Next
    End Function

    Public Sub RedimBookmarks(nMaxBookmarks As Integer)
        On Error GoTo ErrHandler

        ' Sixteen spare slots are added, so a request for 5 leaves both arrays with upper bound
        ' 21.
        nMaxBookmarks = nMaxBookmarks + 16
        ' BookmarkPosition and BookmarkPage are resized together here, so one index addresses both
        ' a position and a page.
        ReDim Preserve BookmarkPosition(nMaxBookmarks)
        ReDim Preserve BookmarkPage(nMaxBookmarks)

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::RedimBookmarks()")
        Resume Next
    End Sub

    Public Function GetClickedBookmark() As Integer
        On Error GoTo ErrHandler

        GetClickedBookmark = ClickedBookmark
        Exit Function

ErrHandler:
        Assert(False, "frmChildDoc::GetClickedBookmark()")
        Resume Next
    End Function

    Public Sub SetClickedBookmark(nNewValue As Integer)
        ClickedBookmark = nNewValue
    End Sub

    Public Function GetBookmarkPosition(nIndex As Integer) As Integer
        On Error GoTo ErrHandler

        ' An index past the upper bound raises. After the assertion, the function exits with its
        ' default value 0, which a caller cannot tell apart from a stored 0.
        GetBookmarkPosition = BookmarkPosition(nIndex)
        Exit Function

ErrHandler:
        Assert(False, "frmChildDoc::GetBookmarkPosition()")
        Resume Next
    End Function

    Public Sub SetBookmarkPosition(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrHandler

        ' An out-of-range write is dropped after the assertion; RedimBookmarks is what makes room
        ' for more entries.
        BookmarkPosition(nIndex) = nNewValue

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::SetBookmarkPosition()")
        Resume Next
    End Sub

    Public Function GetBookmarkPage(nIndex As Integer) As Integer
        On Error GoTo ErrHandler

        ' Same index rules as GetBookmarkPosition, since BookmarkPage shares its bounds.
        GetBookmarkPage = BookmarkPage(nIndex)
        Exit Function

ErrHandler:
        Assert(False, "frmChildDoc::GetBookmarkPage()")
        Resume Next
    End Function

    Public Sub SetBookmarkPage(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrHandler

        ' Same behaviour as SetBookmarkPosition: an out-of-range write is dropped after the
        ' assertion.
        BookmarkPage(nIndex) = nNewValue

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::SetBookmarkPage()")
        Resume Next
    End Sub

    Public Function IsUnloading() As Boolean
        IsUnloading = bUnloading
    End Function

    Public Sub MakeSelectedNoteSticky()
        On Error GoTo ErrHandler

        Dim iNoteNumber As Short

        ' The note index comes from objPropsAnn through GetNoteIndexNumber and is used only for
        ' SetNoteType below.
        iNoteNumber = GetNoteIndexNumber(objPropsAnn)

        ' Only a transparent note is converted: it gets type 3, transparency off and a border. A
        ' note that is already opaque skips this block but still goes through the cache,
        ' dirty-flag and font/colour steps below.
        If objPropsAnn.GetProperty("Transparent") Then
            ' With no positive index, the annotation's own look is still changed, but no note type
            ' is recorded.
            If iNoteNumber > 0 Then
                SetNoteType(iNoteNumber, 3)
            End If

            objPropsAnn.SetProperty("Transparent", False)
            objPropsAnn.SetProperty("Border", True)
        End If

        CacheHSN(False)
        MarkDirty()
        ' This runs after the property changes, so the font and colour it applies match the note's
        ' new kind.
        UpdateStickyOrTextNoteFontAndColor()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::MakeSelectedNoteSticky()")
        Resume Next
    End Sub

    Public Sub MakeSelectedNoteManualOrAutoWidth(manual As Boolean)
        On Error GoTo ErrHandler

        Dim iNoteNumber As Short
        Dim iValue As Integer
        Dim iHeight As Short

        iNoteNumber = GetNoteIndexNumber(objPropsAnn)
        ' Math.Abs drops whatever sign the stored width had, so the new mode depends only on the
        ' manual argument.
        iValue = Math.Abs(GetNoteWidth(iNoteNumber))
        iHeight = GetNoteHeight(iNoteNumber)

        If Not manual Then
            ' The sign carries the mode: a positive width means manual sizing, and a negative
            ' width means auto sizing.
            iValue = -iValue
        End If
        ' Height and signed width are packed into one Integer as height * 32768 + width. Height
        ' 100 and width 200 give 3,277,000 for manual and 3,276,600 for auto.
        SetNoteHeightWidth(iNoteNumber, iHeight * 32768 + iValue)
        ' The same signed width goes to the image control. CShort raises if the width is outside
        ' the Short range; the handler then resumes with the cache and dirty steps.
        ImageControlSetSizing(objPropsAnn, CShort(iValue))
        CacheHSN(False)
        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::MakeSelectedNoteManualOrAutoWidth()")
        Resume Next
    End Sub

    Public Sub MakeSelectedNoteText()
        On Error GoTo ErrHandler

        Dim iNoteNumber As Short

        iNoteNumber = GetNoteIndexNumber(objPropsAnn)

        ' Mirror of MakeSelectedNoteSticky: an opaque note becomes type 2, transparent and
        ' borderless, while an already transparent note only gets the refresh steps.
        If Not objPropsAnn.GetProperty("Transparent") Then
            If iNoteNumber > 0 Then
                SetNoteType(iNoteNumber, 2)
            End If

            objPropsAnn.SetProperty("Transparent", True)
            objPropsAnn.SetProperty("Border", False)
        End If

        CacheHSN(False)
        MarkDirty()
        UpdateStickyOrTextNoteFontAndColor()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::MakeSelectedNoteText()")
        Resume Next
    End Sub

    ' Optons for Note display

    Public Sub SaveNoteOptionsToCurrentFile()
        On Error GoTo ErrHandler

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'use tag
        Dim tmpTag As String
        ' The keys are chained through tmpTag, and DALNELIOFile.Tag is assigned once at the end. Text
        ' notes keep no back colour, so thirteen keys are written.
        With DALNELIOFile
            ' Booleans are stored through CStr as True or False, and colours as their Short
            ' values. LoadNoteOptionsFromCurrentFile converts the same strings back with CType, so
            ' these key names must match the ones read there and the ones checked by the change
            ' handlers.
            tmpTag = SetPropValueInTag(.Tag, "StickyNoteFont", sDocStickyAnnFontName)
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteFontSize", CStr(nDocStickyAnnFontSize))
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteFontBold", CStr(bDocStickyAnnFontBold))
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteFontItalic", CStr(bDocStickyAnnFontItalic))
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteForeColor", CStr(oDocStickyAnnForeColor))
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteBackColor", CStr(oDocStickyAnnBackColor))
            tmpTag = SetPropValueInTag(tmpTag, "StickyNoteReadingOrder", sDocStickyAnnReadingOrder)
            tmpTag = SetPropValueInTag(tmpTag, "TextNoteFont", sDocTextAnnFontName)
            tmpTag = SetPropValueInTag(tmpTag, "TextNoteFontSize", CStr(nDocTextAnnFontSize))
            tmpTag = SetPropValueInTag(tmpTag, "TextNoteFontBold", CStr(bDocTextAnnFontBold))
            tmpTag = SetPropValueInTag(tmpTag, "TextNoteFontItalic", CStr(bDocTextAnnFontItalic))
            tmpTag = SetPropValueInTag(tmpTag, "TextNoteForeColor", CStr(oDocTextAnnForeColor))
            .Tag = SetPropValueInTag(tmpTag, "TextNoteReadingOrder", sDocTextAnnReadingOrder)
        End With

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::SaveNoteOptionsToCurrentFile()")
        Resume Next

    End Sub

    Public Sub LoadNoteOptionsFromCurrentFile()
        On Error GoTo ErrHandler

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        Dim lVersion As Double

        With DALNELIOFile
            ' The sticky font name acts as the marker for whether the file carries its own note
            ' settings. When it is empty, no other key is read; when it is set, every other key is
            ' read from the tag.
            sDocStickyAnnFontName = GetPropValueFromTag(.Tag, "StickyNoteFont")
            'If defaults not loaded in file (older file with no settings) then pick up from default global settings
            If sDocStickyAnnFontName = "" Then
                'If this is a File Version 6 or earlier then use the old style defaults
                lVersion = GetFileVersion(CType(Tag, Short))
                ' Files below version 7 with no stored font get fixed settings, while version 7
                ' and later follow the application defaults. Tag here is the form's own Tag, not
                ' DALNELIOFile.Tag.
                If lVersion < 7 Then
                    ' Every sticky and text field gets a value in this branch, so nothing is left
                    ' at an earlier state; the text group has no back colour.
                    sDocStickyAnnFontName = "Arial"
                    nDocStickyAnnFontSize = 12
                    bDocStickyAnnFontBold = True
                    bDocStickyAnnFontItalic = False
                    oDocStickyAnnForeColor = 0
                    oDocStickyAnnBackColor = 14 ' tan
                    sDocStickyAnnReadingOrder = "After Secondary Text"

                    sDocTextAnnFontName = "Arial"
                    nDocTextAnnFontSize = 12
                    bDocTextAnnFontBold = True
                    bDocTextAnnFontItalic = False
                    oDocTextAnnForeColor = 9 ' dark yellow
                    sDocTextAnnReadingOrder = "In Place"
                Else
                    LoadNoteOptionsFromGlobalValues()
                End If
            Else
                ' A missing or non-numeric key makes CType raise. The handler asserts and resumes
                ' at the next line, so that one field keeps whatever value it held before.
                nDocStickyAnnFontSize = CType(GetPropValueFromTag(.Tag, "StickyNoteFontSize"), Short)
                ' CType accepts the True or False text that SaveNoteOptionsToCurrentFile writes
                ' with CStr.
                bDocStickyAnnFontBold = CType(GetPropValueFromTag(.Tag, "StickyNoteFontBold"), Boolean)
                bDocStickyAnnFontItalic = CType(GetPropValueFromTag(.Tag, "StickyNoteFontItalic"), Boolean)
                oDocStickyAnnForeColor = CType(GetPropValueFromTag(.Tag, "StickyNoteForeColor"), Short)
                oDocStickyAnnBackColor = CType(GetPropValueFromTag(.Tag, "StickyNoteBackColor"), Short)
                sDocStickyAnnReadingOrder = GetPropValueFromTag(.Tag, "StickyNoteReadingOrder")
                ' An empty reading order gets the same value used for files below version 7, so a
                ' file stored without this key still has one.
                If sDocStickyAnnReadingOrder = "" Then
                    sDocStickyAnnReadingOrder = "After Secondary Text"
                End If

                ' The text font name is taken as stored, even when empty; only the sticky font
                ' name decides which branch runs.
                sDocTextAnnFontName = GetPropValueFromTag(.Tag, "TextNoteFont")
                nDocTextAnnFontSize = CType(GetPropValueFromTag(.Tag, "TextNoteFontSize"), Short)
                bDocTextAnnFontBold = CType(GetPropValueFromTag(.Tag, "TextNoteFontBold"), Boolean)
                bDocTextAnnFontItalic = CType(GetPropValueFromTag(.Tag, "TextNoteFontItalic"), Boolean)
                oDocTextAnnForeColor = CType(GetPropValueFromTag(.Tag, "TextNoteForeColor"), Short)
                sDocTextAnnReadingOrder = GetPropValueFromTag(.Tag, "TextNoteReadingOrder")
                ' Same fallback as the sticky reading order, using the text-note value.
                If sDocTextAnnReadingOrder = "" Then
                    sDocTextAnnReadingOrder = "In Place"
                End If
            End If
        End With

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::LoadNoteOptionsFromCurrentFile()")
        Resume Next

    End Sub

    Private Sub LoadNoteOptionsFromGlobalValues()
        ' Nothing is written to DALNELIOFile.Tag here, so a file loaded this way still has no
        ' stored keys. Later changes passed to the handlers with bFromDefaults set therefore keep
        ' updating it.
        On Error GoTo ErrHandler

        'Load the current default setting from the Global values
        sDocStickyAnnFontName = GetStickyAnnFontName()
        nDocStickyAnnFontSize = GetStickyAnnFontSize()
        bDocStickyAnnFontBold = GetStickyAnnFontBold()
        bDocStickyAnnFontItalic = GetStickyAnnFontItalic()
        oDocStickyAnnForeColor = GetStickyAnnForeColor()
        oDocStickyAnnBackColor = GetStickyAnnBackColor()
        sDocStickyAnnReadingOrder = GetStickyAnnReadingOrder()

        sDocTextAnnFontName = GetTextAnnFontName()
        nDocTextAnnFontSize = GetTextAnnFontSize()
        bDocTextAnnFontBold = GetTextAnnFontBold()
        bDocTextAnnFontItalic = GetTextAnnFontItalic()
        oDocTextAnnForeColor = GetTextAnnForeColor()
        sDocTextAnnReadingOrder = GetTextAnnReadingOrder()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::LoadNoteOptionsFromGlobalValues()")
        Resume Next

    End Sub

    Public Sub StickyFontChanged(sNewValue As String, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Option Compare Text makes this check case-insensitive, so a name differing only in case
        ' counts as unchanged and nothing is marked dirty.
        If sDocStickyAnnFontName = sNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteFont") <> "" Then
            Exit Sub
        End If

        sDocStickyAnnFontName = sNewValue

        ' Only user edits are written to the tag. A default-driven value stays unstored and keeps
        ' following later default changes, until SaveNoteOptionsToCurrentFile writes every key.
        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteFont", sDocStickyAnnFontName)
        End If

        ' The document is marked dirty in both cases, including when only a default changed the
        ' in-memory value.
        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyFontChanged()")
        Resume Next

    End Sub

    Public Sub StickyFontSizeChanged(nNewValue As Short, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Same sequence as StickyFontChanged: skip an equal value, require a file, let a stored
        ' key override the defaults, then store the value and mark dirty.
        If nDocStickyAnnFontSize = nNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteFontSize") <> "" Then
            Exit Sub
        End If

        nDocStickyAnnFontSize = nNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteFontSize", CStr(nDocStickyAnnFontSize))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyFontSizeChanged()")
        Resume Next

    End Sub

    Public Sub StickyFontBoldChanged(bNewValue As Boolean, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Booleans are compared directly, so toggling to the current state does nothing.
        If bDocStickyAnnFontBold = bNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteFontBold") <> "" Then
            Exit Sub
        End If

        bDocStickyAnnFontBold = bNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteFontBold", CStr(bDocStickyAnnFontBold))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyFontBoldChanged()")
        Resume Next

    End Sub

    Public Sub StickyFontItalicChanged(bNewValue As Boolean, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Same per-key rules, checked against StickyNoteFontItalic.
        If bDocStickyAnnFontItalic = bNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteFontItalic") <> "" Then
            Exit Sub
        End If

        bDocStickyAnnFontItalic = bNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteFontItalic", CStr(bDocStickyAnnFontItalic))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyFontItalicChanged()")
        Resume Next

    End Sub

    Public Sub StickyForeColorChanged(nNewValue As Short, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Colours are compared and held as Short values and written to the tag with CStr.
        If oDocStickyAnnForeColor = nNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteForeColor") <> "" Then
            Exit Sub
        End If

        If oDocStickyAnnForeColor = nNewValue Then
            Exit Sub
        End If
        oDocStickyAnnForeColor = nNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteForeColor", CStr(oDocStickyAnnForeColor))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyForeColorChanged()")
        Resume Next

    End Sub

    Public Sub StickyBackColorChanged(nNewValue As Short, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Back colour exists only for sticky notes; the same skip, override and store steps apply
        ' to StickyNoteBackColor.
        If oDocStickyAnnBackColor = nNewValue Then
            Exit Sub
        End If
        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If
        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteBackColor") <> "" Then
            Exit Sub
        End If
        oDocStickyAnnBackColor = nNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteBackColor", CStr(oDocStickyAnnBackColor))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyBackColorChanged()")
        Resume Next

    End Sub

    ''' <summary>
    ''' sNewValue is passed ByRef but is only read here.
    ''' </summary>
    Public Sub StickyReadingOrderChanged(ByRef sNewValue As String, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        If sDocStickyAnnReadingOrder = sNewValue Then
            Exit Sub
        End If
        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If
        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "StickyNoteReadingOrder") <> "" Then
            Exit Sub
        End If

        sDocStickyAnnReadingOrder = sNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "StickyNoteReadingOrder", sDocStickyAnnReadingOrder)
        End If

        ' This handler also redraws after MarkDirty, while every other handler in this file stops
        ' there.
        MarkDirty()

        'Force a refresh now to get remembered popup highlighted
        VirInvalidate() 'invalidates the text, does not recalc the vir

        ' The form's Tag is passed as a Short, the same value LoadNoteOptionsFromCurrentFile
        ' passes to GetFileVersion.
        RefreshImageHighlights(CType(Tag, Short))

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::StickyReadingOrderChanged()")
        Resume Next

    End Sub

    Public Sub TextFontChanged(sNewValue As String, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Text-note font changes follow the sticky-font rules but read and write the TextNoteFont
        ' key, and the comparison is case-insensitive here too.
        If sDocTextAnnFontName = sNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteFont") <> "" Then
            Exit Sub
        End If

        sDocTextAnnFontName = sNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteFont", sDocTextAnnFontName)
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextFontChanged()")
        Resume Next

    End Sub

    Public Sub TextFontSizeChanged(nNewValue As Short, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Same skip, override and store steps, checked against TextNoteFontSize.
        If nDocTextAnnFontSize = nNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteFontSize") <> "" Then
            Exit Sub
        End If

        nDocTextAnnFontSize = nNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteFontSize", CStr(nDocTextAnnFontSize))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextFontSizeChanged()")
        Resume Next

    End Sub

    Public Sub TextFontBoldChanged(bNewValue As Boolean, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Same steps, checked against TextNoteFontBold.
        If bDocTextAnnFontBold = bNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteFontBold") <> "" Then
            Exit Sub
        End If

        bDocTextAnnFontBold = bNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteFontBold", CStr(bDocTextAnnFontBold))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextFontBoldChanged()")
        Resume Next

    End Sub

    Public Sub TextFontItalicChanged(bNewValue As Boolean, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Same steps, checked against TextNoteFontItalic.
        If bDocTextAnnFontItalic = bNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteFontItalic") <> "" Then
            Exit Sub
        End If

        bDocTextAnnFontItalic = bNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteFontItalic", CStr(bDocTextAnnFontItalic))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextFontItalicChanged()")
        Resume Next

    End Sub

    Public Sub TextForeColorChanged(nNewValue As Short, bFromDefaults As Boolean)
        On Error GoTo ErrHandler

        ' Like the other handlers, a default-driven change is dropped once TextNoteForeColor is
        ' stored in the tag, and a user change is written there immediately.
        If oDocTextAnnForeColor = nNewValue Then
            Exit Sub
        End If

        'redundant check!
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'If we came here from the app defaults then take no action if the file already has settings
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteForeColor") <> "" Then
            Exit Sub
        End If

        oDocTextAnnForeColor = nNewValue

        If Not bFromDefaults Then
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteForeColor", CStr(oDocTextAnnForeColor))
        End If

        MarkDirty()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextForeColorChanged()")
        Resume Next

    End Sub

End Class
