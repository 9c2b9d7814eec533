' Builds the File menu, with the drop-downs nested under it, and declares the Edit menu's item
' properties, all as classes nested in a MenuStrip subclass. Each menu class creates its items in
' its constructor and labels them with text from LocaleModule.GetMsg, looked up by a numeric
' message id. It then adds them to DropDownItems, so the order of the Add calls is the order shown
' on screen. Every created item is also kept in a public property, so a given entry can be reached
' after the menu is built. FileMenu nests instances of the submenu classes below as its own
' entries, and each of those fills its children the same way.
Namespace ModernUI
Partial Public Class MainMenuStrip
  Inherits System.Windows.Forms.MenuStrip

#Region " File Menu "

  Partial Public Class FileMenu
    Inherits RootMenu

    ''' <summary>
    ''' Runs once, top to bottom. The separators split the list into groups: file commands, library
    ''' commands, Google Drive commands, tools, print and properties, recent files, and account
    ''' commands ending with Exit. Inserting an item between two Add calls places it there in the
    ''' menu.
    ''' </summary>
    Public Sub New()
      ' New is bracketed because it is a keyword. NewMenu fills its own children in its
      ' constructor, so they already exist when it is added here.
      [New] = New NewMenu() With {.Text = LocaleModule.GetMsg(5266)}
      DropDownItems.Add([New])

      Open = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5273)}
      ' Shortcut keys are OR-ed Keys flags, here Ctrl+O. At this level only Open, Close, Save and
      ' Print get one; Ctrl+N is set inside NewMenu.
      Open.ShortcutKeys = Keys.O Or Keys.Control
      DropDownItems.Add(Open)

      Close = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5211)}
      ' Ctrl+F4 closes.
      Close.ShortcutKeys = Keys.F4 Or Keys.Control
      DropDownItems.Add(Close)

      Save = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5302)}
      Save.ShortcutKeys = Keys.S Or Keys.Control
      DropDownItems.Add(Save)

      SaveAs = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5626)}
      DropDownItems.Add(SaveAs)
      SavePageRange = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5627)}
      DropDownItems.Add(SavePageRange)
      ' This separator is held in a property, as are LibraryMenuItemsSeparator and
      ' GoogleDriveMenuItemsSeparator, so each can be referenced later along with the group it
      ' ends.
      Separator1 = New ToolStripSeparator
      DropDownItems.Add(Separator1)
      OpenFromLibrary = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5553)}
      DropDownItems.Add(OpenFromLibrary)
      SaveToLibrary = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5630)}
      DropDownItems.Add(SaveToLibrary)
      ConfigureLibrary = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5399)}
      DropDownItems.Add(ConfigureLibrary)
      LibraryMenuItemsSeparator = New ToolStripSeparator
      DropDownItems.Add(LibraryMenuItemsSeparator)
      ' Three Google Drive entries follow, with no shortcuts, closed off by their own separator.
      OpenFromGoogleDrive = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(10297)}
      DropDownItems.Add(OpenFromGoogleDrive)
      CopyToGoogleDrive = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(10483)}
      DropDownItems.Add(CopyToGoogleDrive)
      LogOutOfGoogleDrive = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(10301)}
      DropDownItems.Add(LogOutOfGoogleDrive)
      GoogleDriveMenuItemsSeparator = New ToolStripSeparator
      DropDownItems.Add(GoogleDriveMenuItemsSeparator)
      ' Extract, OpenWithEditor, SendTo and AudioFiles are the submenu classes declared below.
      ' Each arrives here with its drop-down already filled.
      Extract = New ExtractMenu() With {.Text = LocaleModule.GetMsg(5842)}
      DropDownItems.Add(Extract)
      Join = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(4662)}
      DropDownItems.Add(Join)
      OpenWithEditor = New OpenWithEditorMenu() With {.Text = LocaleModule.GetMsg(5552)}
      DropDownItems.Add(OpenWithEditor)
      SendTo = New SendToMenu() With {.Text = LocaleModule.GetMsg(5653)}
      DropDownItems.Add(SendTo)

      Print = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5284)}
      Print.ShortcutKeys = Keys.P Or Keys.Control
      DropDownItems.Add(Print)

      Properties = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5584)}
      DropDownItems.Add(Properties)
      AudioFiles = New AudioFilesMenu() With {.Text = LocaleModule.GetMsg(5363)}
      DropDownItems.Add(AudioFiles)
      Separator3 = New ToolStripSeparator
      DropDownItems.Add(Separator3)
      ' RecentFiles gets no children here, so its drop-down starts empty.
      RecentFiles = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5614)}
      DropDownItems.Add(RecentFiles)
      Separator4 = New ToolStripSeparator
      DropDownItems.Add(Separator4)

      CheckinLicense = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5390)}
      DropDownItems.Add(CheckinLicense)
      MyAccount = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(10451)}
      DropDownItems.Add(MyAccount)
      ChangeUser = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5381)}
      DropDownItems.Add(ChangeUser)

      ' Exit is bracketed because it is a Visual Basic keyword. It is added last, so it is the
      ' final entry.
      [Exit] = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(1006)}
      DropDownItems.Add([Exit])
    End Sub

    ''' <summary>
    ''' Submenu under New. The first three entries are ChoicesMenu instances and the last three are
    ''' plain items.
    ''' </summary>
    Public Class NewMenu
      Inherits ToolStripMenuItem

      Public Property Brainstorm As ChoicesMenu

      Public Property Outline As ChoicesMenu

      Public Property Draft As ChoicesMenu

      Public Property ImageFile As ToolStripMenuItem

      Public Property ColumnNotesFile As ToolStripMenuItem
      Public Property BibliographyNotesFile As ToolStripMenuItem

      ''' <summary>
      ''' Building is delegated to Initialize, so the children exist as soon as the object is
      ''' constructed.
      ''' </summary>
      Public Sub New()
        Initialize()
      End Sub

      Private Sub Initialize()
        Brainstorm = New ChoicesMenu With {.Text = LocaleModule.GetMsg(5207)}
        DropDownItems.Add(Brainstorm)
        Outline = New ChoicesMenu With {.Text = LocaleModule.GetMsg(5276)}
        DropDownItems.Add(Outline)

        Draft = New ChoicesMenu With {.Text = LocaleModule.GetMsg(5227)}
        ' Reaches into the Draft submenu to give its Blank item Ctrl+N. This needs ChoicesMenu to
        ' create Blank in its own constructor; if Blank were Nothing, this line would throw a
        ' NullReferenceException.
        Draft.Blank.ShortcutKeys = Keys.N Or Keys.Control
        DropDownItems.Add(Draft)
        ImageFile = New ToolStripMenuItem With {.Text = LocaleModule.GetMsg(5248)}
        DropDownItems.Add(ImageFile)
        ColumnNotesFile = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5826)}
        DropDownItems.Add(ColumnNotesFile)
        BibliographyNotesFile = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(10549)}
        DropDownItems.Add(BibliographyNotesFile)
      End Sub
    End Class

    ''' <summary>
    ''' Submenu of five plain items with no shortcuts, added in the same order as the properties.
    ''' </summary>
    Public Class ExtractMenu
      Inherits ToolStripMenuItem

      Public Property ExtractNotesAndHighlights As ToolStripMenuItem
      Public Property ExtractHighlightsToColumnNotes As ToolStripMenuItem
      Public Property ExtractColumnNotesToOutline As ToolStripMenuItem
      Public Property ExtractText As ToolStripMenuItem
      Public Property ExtractHighlightsToVocabularyStudyGuide As ToolStripMenuItem

      Public Sub New()
        Initialize()
      End Sub

      Private Sub Initialize()
        ExtractNotesAndHighlights = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5451)}
        DropDownItems.Add(ExtractNotesAndHighlights)
        ExtractHighlightsToColumnNotes = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5453)}
        DropDownItems.Add(ExtractHighlightsToColumnNotes)
        ExtractColumnNotesToOutline = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5456)}
        DropDownItems.Add(ExtractColumnNotesToOutline)
        ExtractText = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5452)}
        DropDownItems.Add(ExtractText)
        ExtractHighlightsToVocabularyStudyGuide = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5179)}
        DropDownItems.Add(ExtractHighlightsToVocabularyStudyGuide)
      End Sub
    End Class

    ''' <summary>
    ''' Submenu with two plain items, added WordPad first.
    ''' </summary>
    Public Class OpenWithEditorMenu
      Inherits ToolStripMenuItem

      Public Property MicrosoftWordPad As ToolStripMenuItem
      Public Property MicrosoftWord As ToolStripMenuItem

      Public Sub New()
        Initialize()
      End Sub

      Private Sub Initialize()
        MicrosoftWordPad = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5543)}
        DropDownItems.Add(MicrosoftWordPad)
        MicrosoftWord = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5542)}
        DropDownItems.Add(MicrosoftWord)
      End Sub
    End Class

    ''' <summary>
    ''' Submenu with two plain items, the text variant listed before the attachment variant.
    ''' </summary>
    Public Class SendToMenu
      Inherits ToolStripMenuItem

      Public Property MailRecipientAsText As ToolStripMenuItem
      Public Property MailRecipientAsAttachment As ToolStripMenuItem

      Public Sub New()
        Initialize()
      End Sub

      Private Sub Initialize()
        MailRecipientAsText = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5540)}
        DropDownItems.Add(MailRecipientAsText)
        MailRecipientAsAttachment = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5539)}
        DropDownItems.Add(MailRecipientAsAttachment)
      End Sub
    End Class

    ''' <summary>
    ''' Submenu with two plain items, CreateAudioFile listed first.
    ''' </summary>
    Public Class AudioFilesMenu
      Inherits ToolStripMenuItem

      Public Property CreateAudioFile As ToolStripMenuItem
      Public Property AudioSpoolerStatus As ToolStripMenuItem

      Public Sub New()
        Initialize()
      End Sub


      Private Sub Initialize()
        CreateAudioFile = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5217)}
        DropDownItems.Add(CreateAudioFile)
        AudioSpoolerStatus = New ToolStripMenuItem() With {.Text = LocaleModule.GetMsg(5364)}
        DropDownItems.Add(AudioSpoolerStatus)
      End Sub
    End Class
  End Class

#End Region

#Region " Edit Menu "

  Partial Public Class EditMenu
    Inherits RootMenu

    ''' <summary>
    ''' These auto-properties stay Nothing until assigned. Nothing in this block creates them or
    ''' adds them to DropDownItems.
    ''' </summary>
    Public Property Undo As ToolStripMenuItem
    Public Property Separator1 As ToolStripSeparator
    Public Property Cut As ToolStripMenuItem
    Public Property Copy As ToolStripMenuItem
    Public Property Paste As ToolStripMenuItem
    Public Property SelectAll As ToolStripMenuItem

  End Class

#End Region

End Class
End Namespace
