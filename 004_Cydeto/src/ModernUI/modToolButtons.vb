Imports System.Drawing
Imports System.Windows.Forms
Imports ModernControls

Namespace ModernUI
''' <summary>
''' The tools that the left toolbars (read, write, scan, custom) can hold: their types, the
''' categories of the Insert Tool menus, and one template per type that builds the tool and gives
''' its menu text and picture. ModernToolbarSet saves the toolbars as lists of these types, by
''' name, so a type must keep its name once sets have been saved.
''' </summary>
Public Module modToolButtons

    ''' <summary>
    ''' Members take the integer values 0, 1, 2, … in declaration order. Every member needs its own
    ''' entry in BuildTemplates, because GetTemplate indexes the dictionary directly and has no
    ''' fallback for a type without a template.
    ''' </summary>
    Public Enum ToolbarButtonType
        Separator
        Open
        OpenFromComputer
        OpenFromLibrary
        OpenFromGoogleDrive
        NewDraft
        Highlights
        EraseHighlight
        AddTextNote
        HyperLink
        AddStickyNote
        AddVoiceNote
        AddFootNote
        CloseFootNote
        DeleteNote
        ColumnNotes
        BubbleNote
        NoteOptions
        NoteSnippets
        ExtractNotes
        ExtractHL2ColNotes
        SpellCheck
        SpellWord
        DefineWord
        GetPicture
        GetSynonyms
        GetSyllables
        Translate
        TagLanguage
        WordLists
        WordPrediction
        ReviewWriting
        FillInBlanks
        ChangeTextColor
        ChangeBackgroundColor
        Scan
        Rescan
        InsertPage
        Preview
        InsertImage
        DeletePage
        RepeatedScan
        DoubleSided
        UseColor
        TwoPages
        ReRecognizePage
        ZoneEditor
        HdrFtrEdit
        EditUnderlyingText
        TalkingCalculator
        SpeechToText
        ImageReader
    End Enum

    ''' <summary>The submenus of the Insert Tool menus, in this order.</summary>
    Public Enum ToolbarButtonCategory
        ''' <summary>
        ''' Members are numbered from 0 in declaration order. Moving a member therefore changes both
        ''' its integer value and where its submenu falls in the order the summary describes.
        ''' </summary>
        Files
        View
        ReadingProgram
        Bookmarks
        Tools
        PreferencesAndHelp
        SpecialLicense
        Undocumented
    End Enum

    ''' <summary>
    ''' What the toolbars need to know about one tool type. Create builds a new control each time,
    ''' since the same type may stand on several toolbars.
    ''' </summary>
    Public Class ToolbarButtonTemplate
        ''' <summary>
        ''' ButtonType is the key under which BuildTemplates stores the template, so it must differ
        ''' from the type of every other template in the list.
        ''' </summary>
        Public ReadOnly Property ButtonType As ToolbarButtonType
        Public ReadOnly Property Category As ToolbarButtonCategory
        ''' <summary>The message number of the tool's name (menu text and tooltip).</summary>
        Public ReadOnly Property MessageId As Short
        ''' <summary>The start of the tool's image names in My.Resources.ModernUI.</summary>
        Public ReadOnly Property ImageName As String
        ''' <summary>True for the wide tools that take a whole toolbar row.</summary>
        Public ReadOnly Property SpansRow As Boolean
        ''' <summary>True for tools offered only with a web licence.</summary>
        Public ReadOnly Property WebLicenseOnly As Boolean

        ''' <summary>
        ''' The constructor only stores its arguments; nothing is looked up or built here. The
        ''' optional flags default to False, so most entries in BuildTemplates leave them out.
        ''' </summary>
        Public Sub New(ByVal toolType As ToolbarButtonType, ByVal toolCategory As ToolbarButtonCategory, ByVal msgId As Short,
                       ByVal baseImageName As String, Optional ByVal wide As Boolean = False, Optional ByVal webOnly As Boolean = False)
            ButtonType = toolType
            Category = toolCategory
            MessageId = msgId
            ImageName = baseImageName
            SpansRow = wide
            WebLicenseOnly = webOnly
        End Sub

        ''' <summary>The name as the Insert Tool menus show it (with its & mnemonic).</summary>
        Public ReadOnly Property ContextMenuName As String
            Get
                ' The text comes from the message table by number. When GetMsg gives back Nothing
                ' or an empty string, the enum name is used instead, so a missing message shows,
                ' for example, "Open" rather than a blank menu item.
                Dim text As String = GetMsg(MessageId)
                If String.IsNullOrEmpty(text) Then text = ButtonType.ToString()
                Return text
            End Get
        End Property

        ''' <summary>The name without mnemonic or trailing dots, for tooltips and speech.</summary>
        Public ReadOnly Property Description As String
            Get
                ' The order of the three steps matters. "&Open..." becomes "Open..." and then
                ' "Open". However, "Open... " with a trailing space keeps its dots, because
                ' TrimEnd stops at the space before Trim removes it.
                Return ContextMenuName.Replace("&", "").TrimEnd("."c).Trim()
            End Get
        End Property

        ''' <summary>
        ''' The Insert Tool menus use the normal-state picture ("0"). The image is Nothing when the
        ''' tool has no such resource, as GetToolImage returns then.
        ''' </summary>
        Public ReadOnly Property ContextMenuImage As Image
            Get
                Return GetToolImage(ImageName, "0")
            End Get
        End Property

        ''' <summary>
        ''' Builds the tool. Tools with flyouts or several parts have their own control classes;
        ''' every other tool is a plain image button with the pictures of its image name.
        ''' </summary>
        Public Function Create(ByVal toolTip As ToolTip) As Control
            ' Each call builds a fresh control, so the same template can furnish several toolbars.
            ' The types listed before Case Else get dedicated control classes; every other type
            ' falls through to the generic ImageButton.
            Select Case ButtonType
                Case ToolbarButtonType.Separator
                    ' The separator is drawn as a gray horizontal line on a transparent
                    ' background, rather than as a picture button.
                    Dim line As New Separator With {.SeparatorDirection = Separator.Direction.Horizontal, .ForeColor = Color.Gray, .BackColor = Color.Transparent}
                    ' An empty state makes GetToolImage try only the bare image name,
                    ' "tool_divider", with no state suffix. The picture is used only to size the
                    ' line.
                    Dim divider As Image = GetToolImage(ImageName, "")
                    ' The line keeps a minimum of 60 by 8, or 90 by 10 when there is no picture.
                    ' For example, a 40×4 divider picture gives a 60×8 line, and a 120×12 picture
                    ' gives 120×12.
                    line.Size = If(divider IsNot Nothing, New Size(Math.Max(divider.Width, 60), Math.Max(divider.Height, 8)), New Size(90, 10))
                    Return line

                ' This control and ToolbarNewButton take the tooltip in their constructors, so
                ' SetDescription with Description is not called on them here.
                Case ToolbarButtonType.Open
                    Return New ToolbarOpenButton(toolTip)

                Case ToolbarButtonType.NewDraft
                    Return New ToolbarNewButton(toolTip)

                Case ToolbarButtonType.Highlights
                    ' These three button classes receive their tooltip text through SetDescription
                    ' after construction, using the same Description the generic buttons get.
                    Dim button As New HighlighterButton()
                    button.SetDescription(toolTip, Description)
                    Return button

                Case ToolbarButtonType.ChangeTextColor
                    Dim button As New ChangeTextColorButton()
                    button.SetDescription(toolTip, Description)
                    Return button

                Case ToolbarButtonType.ChangeBackgroundColor
                    Dim button As New ChangeBackgroundColorButton()
                    button.SetDescription(toolTip, Description)
                    Return button

                ' ScanButton is created with no arguments, and neither toolTip nor Description is
                ' passed to it here.
                Case ToolbarButtonType.Scan
                    Return New ScanButton()

                ' A generic tool is an ImageButton whose state pictures all come from the
                ' template's ImageName. Any picture that has no resource stays Nothing.
                Case Else
                    Dim button As New ImageButton()
                    ' The states "0", "1" and "2" are the normal, hover and pressed pictures. Each
                    ' lookup tries both the "_"-separated name and the unseparated one.
                    button.BaseImage = GetToolImage(ImageName, "0")
                    button.HoverImage = GetToolImage(ImageName, "1")
                    button.MouseDownImage = GetToolImage(ImageName, "2")
                    ' A checked tool shows its ON picture where there is one, else the pressed one.
                    button.CheckedImage = If(GetToolImage(ImageName, "ON"), button.MouseDownImage)
                    ' The disabled-checked picture prefers "ON_disabled" and falls back to
                    ' "2_disabled". When neither exists, the property is Nothing.
                    button.DisabledImage = GetToolImage(ImageName, "disabled")
                    button.DisabledCheckedImage = If(GetToolImage(ImageName, "ON_disabled"), GetToolImage(ImageName, "2_disabled"))
                    button.FocusOverlay = My.Resources.ModernUI.square_focus
                    ' The button takes the size of its normal picture, so image resources decide
                    ' the toolbar layout. A tool without a "0" picture gets 40×40.
                    button.Size = If(button.BaseImage IsNot Nothing, button.BaseImage.Size, New Size(40, 40))
                    ' The control name is the enum name, for example "SpellCheck", so a button can
                    ' be matched to its type by name.
                    button.Name = ButtonType.ToString()
                    button.SetDescription(toolTip, Description)
                    Return button
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Stays Nothing until the first GetTemplate call fills it. After that, the same dictionary and
    ''' the same template objects are shared by all callers.
    ''' </summary>
    Private templates As Dictionary(Of ToolbarButtonType, ToolbarButtonTemplate)

    ''' <summary>The template of a tool type. Every type has one.</summary>
    Public Function GetTemplate(ByVal type As ToolbarButtonType) As ToolbarButtonTemplate
        ' The first call builds the whole table; every later call only reads it.
        If templates Is Nothing Then templates = BuildTemplates()
        ' The Dictionary indexer throws KeyNotFoundException for a type with no entry, so this
        ' function depends on BuildTemplates listing every ToolbarButtonType member.
        Return templates(type)
    End Function

    Private Function BuildTemplates() As Dictionary(Of ToolbarButtonType, ToolbarButtonTemplate)
        ' Each entry sets the type, its Insert Tool submenu, its message number and its image base
        ' name. Only Separator, Open, NewDraft and Scan pass wide:=True. Image names may repeat
        ' across types: DeleteNote and DeletePage both use "tool_btn_delete", and GetPicture and
        ' InsertImage both use "tool_btn_picture". Only the type must be unique.
        Dim list As New List(Of ToolbarButtonTemplate) From {
            New ToolbarButtonTemplate(ToolbarButtonType.Separator, ToolbarButtonCategory.View, 11510, "tool_divider", wide:=True),
            New ToolbarButtonTemplate(ToolbarButtonType.Open, ToolbarButtonCategory.Files, 9354, "tool_btn_open", wide:=True),
            New ToolbarButtonTemplate(ToolbarButtonType.OpenFromComputer, ToolbarButtonCategory.Files, 10428, "tool_open_local"),
            New ToolbarButtonTemplate(ToolbarButtonType.OpenFromLibrary, ToolbarButtonCategory.Files, 5561, "tool_open_library"),
            New ToolbarButtonTemplate(ToolbarButtonType.OpenFromGoogleDrive, ToolbarButtonCategory.Files, 10298, "tool_open_google"),
            New ToolbarButtonTemplate(ToolbarButtonType.NewDraft, ToolbarButtonCategory.Files, 10262, "tool_btn_draft", wide:=True),
            New ToolbarButtonTemplate(ToolbarButtonType.Highlights, ToolbarButtonCategory.Bookmarks, 4539, "tool_btn_highlighter"),
            New ToolbarButtonTemplate(ToolbarButtonType.EraseHighlight, ToolbarButtonCategory.Bookmarks, 5231, "tool_btn_erase"),
            New ToolbarButtonTemplate(ToolbarButtonType.AddTextNote, ToolbarButtonCategory.Bookmarks, 4328, "tool_btn_text"),
            New ToolbarButtonTemplate(ToolbarButtonType.HyperLink, ToolbarButtonCategory.Bookmarks, 10760, "tool_btn_link"),
            New ToolbarButtonTemplate(ToolbarButtonType.AddStickyNote, ToolbarButtonCategory.Bookmarks, 4307, "tool_btn_notes"),
            New ToolbarButtonTemplate(ToolbarButtonType.AddVoiceNote, ToolbarButtonCategory.Bookmarks, 5329, "tool_btn_record"),
            New ToolbarButtonTemplate(ToolbarButtonType.AddFootNote, ToolbarButtonCategory.Bookmarks, 8403, "tool_btn_footer_text"),
            New ToolbarButtonTemplate(ToolbarButtonType.CloseFootNote, ToolbarButtonCategory.Bookmarks, 5391, "tool_btn_close"),
            New ToolbarButtonTemplate(ToolbarButtonType.DeleteNote, ToolbarButtonCategory.Bookmarks, 5434, "tool_btn_delete"),
            New ToolbarButtonTemplate(ToolbarButtonType.ColumnNotes, ToolbarButtonCategory.Bookmarks, 1306, "tool_btn_outline_text"),
            New ToolbarButtonTemplate(ToolbarButtonType.BubbleNote, ToolbarButtonCategory.Bookmarks, 8836, "tools_btn_add_bubble_note"),
            New ToolbarButtonTemplate(ToolbarButtonType.NoteOptions, ToolbarButtonCategory.PreferencesAndHelp, 8238, "tools_btn_note_options"),
            New ToolbarButtonTemplate(ToolbarButtonType.NoteSnippets, ToolbarButtonCategory.Bookmarks, 6723, "tool_btn_note_snippets"),
            New ToolbarButtonTemplate(ToolbarButtonType.ExtractNotes, ToolbarButtonCategory.Bookmarks, 4534, "tools_btn_extract_anno"),
            New ToolbarButtonTemplate(ToolbarButtonType.ExtractHL2ColNotes, ToolbarButtonCategory.Bookmarks, 4635, "tools_btn_extract_column"),
            New ToolbarButtonTemplate(ToolbarButtonType.SpellCheck, ToolbarButtonCategory.Tools, 5872, "tool_btn_spell"),
            New ToolbarButtonTemplate(ToolbarButtonType.SpellWord, ToolbarButtonCategory.ReadingProgram, 8176, "tools_btn_spell_word"),
            New ToolbarButtonTemplate(ToolbarButtonType.DefineWord, ToolbarButtonCategory.ReadingProgram, 1308, "tool_btn_dictionary"),
            New ToolbarButtonTemplate(ToolbarButtonType.GetPicture, ToolbarButtonCategory.ReadingProgram, 6110, "tool_btn_picture"),
            New ToolbarButtonTemplate(ToolbarButtonType.GetSynonyms, ToolbarButtonCategory.ReadingProgram, 5314, "tools_btn_synonym"),
            New ToolbarButtonTemplate(ToolbarButtonType.GetSyllables, ToolbarButtonCategory.ReadingProgram, 8433, "tools_btn_syllables"),
            New ToolbarButtonTemplate(ToolbarButtonType.Translate, ToolbarButtonCategory.ReadingProgram, 2306, "tools_btn_translate"),
            New ToolbarButtonTemplate(ToolbarButtonType.TagLanguage, ToolbarButtonCategory.ReadingProgram, 10356, "tools_btn_lang_tag"),
            New ToolbarButtonTemplate(ToolbarButtonType.WordLists, ToolbarButtonCategory.Tools, 5469, "tool_btn_word_list"),
            New ToolbarButtonTemplate(ToolbarButtonType.WordPrediction, ToolbarButtonCategory.Tools, 8413, "tool_btn_word_prediction"),
            New ToolbarButtonTemplate(ToolbarButtonType.ReviewWriting, ToolbarButtonCategory.Tools, 5875, "tool_btn_checklist"),
            New ToolbarButtonTemplate(ToolbarButtonType.FillInBlanks, ToolbarButtonCategory.Tools, 5234, "tools_btn_fill_blank"),
            New ToolbarButtonTemplate(ToolbarButtonType.ChangeTextColor, ToolbarButtonCategory.Tools, 4225, "tool_btn_toolbar_text_color"),
            New ToolbarButtonTemplate(ToolbarButtonType.ChangeBackgroundColor, ToolbarButtonCategory.Tools, 4213, "tool_btn_toolbar_bg_color"),
            New ToolbarButtonTemplate(ToolbarButtonType.Scan, ToolbarButtonCategory.Files, 9148, "tool_btn_scan", wide:=True),
            New ToolbarButtonTemplate(ToolbarButtonType.Rescan, ToolbarButtonCategory.Files, 8924, "tool_btn_rescan"),
            New ToolbarButtonTemplate(ToolbarButtonType.InsertPage, ToolbarButtonCategory.Files, 5517, "tool_btn_new_page"),
            New ToolbarButtonTemplate(ToolbarButtonType.Preview, ToolbarButtonCategory.Files, 11511, "tool_btn_preview"),
            New ToolbarButtonTemplate(ToolbarButtonType.InsertImage, ToolbarButtonCategory.Files, 5512, "tool_btn_picture"),
            New ToolbarButtonTemplate(ToolbarButtonType.DeletePage, ToolbarButtonCategory.Files, 5429, "tool_btn_delete"),
            New ToolbarButtonTemplate(ToolbarButtonType.RepeatedScan, ToolbarButtonCategory.Files, 5635, "tool_btn_multiple"),
            New ToolbarButtonTemplate(ToolbarButtonType.DoubleSided, ToolbarButtonCategory.Files, 5225, "tool_btn_re_double_sided"),
            New ToolbarButtonTemplate(ToolbarButtonType.UseColor, ToolbarButtonCategory.Files, 5774, "tool_btn_color_scan"),
            New ToolbarButtonTemplate(ToolbarButtonType.TwoPages, ToolbarButtonCategory.View, 5719, "tool_btn_two_page"),
            New ToolbarButtonTemplate(ToolbarButtonType.ReRecognizePage, ToolbarButtonCategory.Files, 8840, "tool_btn_re_recognize"),
            New ToolbarButtonTemplate(ToolbarButtonType.ZoneEditor, ToolbarButtonCategory.Tools, 2184, "toolbar_btn_zone"),
            New ToolbarButtonTemplate(ToolbarButtonType.HdrFtrEdit, ToolbarButtonCategory.Tools, 5481, "tools_btn_head_foot_edit"),
            New ToolbarButtonTemplate(ToolbarButtonType.EditUnderlyingText, ToolbarButtonCategory.Tools, 8409, "tool_btn_corrections"),
            New ToolbarButtonTemplate(ToolbarButtonType.TalkingCalculator, ToolbarButtonCategory.Tools, 9166, "tool_btn_calc"),
            New ToolbarButtonTemplate(ToolbarButtonType.SpeechToText, ToolbarButtonCategory.SpecialLicense, 10646, "tool_btn_speechtotext"),
            New ToolbarButtonTemplate(ToolbarButtonType.ImageReader, ToolbarButtonCategory.Undocumented, 5178, "tools_btn_image_reader")
        }

        ' The list is copied into a dictionary keyed by ButtonType, so a lookup does not have to
        ' search the list.
        Dim result As New Dictionary(Of ToolbarButtonType, ToolbarButtonTemplate)
        For Each template In list
            ' Dictionary.Add throws ArgumentException on a repeated key. A second entry for the
            ' same type therefore makes the build fail at the first GetTemplate call.
            result.Add(template.ButtonType, template)
        Next
        ' The list itself is not kept; only the dictionary survives, in the templates field.
        Return result
    End Function

    ''' <summary>
    ''' Looks up one picture of a tool: state "0" normal, "1" hover, "2" pressed, "ON" checked,
    ''' "disabled", ... The image files are named both "name_0" and "name0", so both are tried.
    ''' Returns Nothing where the tool has no such picture.
    ''' </summary>
    Public Function GetToolImage(ByVal baseName As String, ByVal state As String) As Image
        ' Worked example: base "tool_btn_open" with state "1" tries "tool_btn_open_1" first, then
        ' "tool_btn_open1". An empty or Nothing state tries the bare base name alone, which is how
        ' the separator finds "tool_divider".
        Dim names As String() = If(String.IsNullOrEmpty(state), {baseName}, {baseName & "_" & state, baseName & state})
        For Each resourceName In names
            Try
                ' Both names are looked up in the ModernUI resources with that class's Culture
                ' setting. A throw from the lookup for one name does not stop the next name from
                ' being tried.
                Dim found As Object = My.Resources.ModernUI.ResourceManager.GetObject(resourceName, My.Resources.ModernUI.Culture)
                ' A resource with the right name that is not an Image is passed over, and the next
                ' candidate name is tried.
                If TypeOf found Is Image Then Return CType(found, Image)
            Catch ex As Exception
                ' A missing or unreadable picture leaves the tool without it.
            End Try
        Next
        ' Reached when no candidate name yields a picture. Callers in Create handle this with If
        ' fallbacks for the checked pictures and with default sizes for the separator and button.
        Return Nothing
    End Function

End Module
End Namespace
