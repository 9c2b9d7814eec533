Imports Cydeto.CustomUI
Imports Cydeto.Locale.PanelType
Imports Cydeto.Locale.LocaleModule
Imports Welnemex.KNotes
Imports Cydeto.Locale

Namespace ModernUI
Partial Public Class MainMenuStrip
    Inherits MenuStrip

    Partial Public Class WriteMenu
        Inherits RootMenu
        Private _SplitScreen As ToolStripMenuItem
        Private _Review As ToolStripMenuItem

        Public Property SplitScreen As ToolStripMenuItem
            Get
                Return _SplitScreen
            End Get
            Set(value As ToolStripMenuItem)
                _SplitScreen = value
            End Set
        End Property

        Public Property Review As ToolStripMenuItem
            Get
                Return _Review
            End Get
            Set(value As ToolStripMenuItem)
                _Review = value
            End Set
        End Property


        Public Sub New()



            [New] = New WriteMenu.NewMenu
            [New].Text = GetMsg(5266)
            Me.DropDownItems.Add([New])

            Brainstorm = New ToolStripMenuItem With {.Text = GetMsg(5207)}
            Me.DropDownItems.Add(Brainstorm)

            Outline = New ToolStripMenuItem With {.Text = GetMsg(5276)}
            Me.DropDownItems.Add(Outline)

            SplitScreen = New ToolStripMenuItem With {.Text = GetMsg(5824)}
            Me.DropDownItems.Add(SplitScreen)

            Draft = New ToolStripMenuItem With {.Text = GetMsg(5227)}
            Me.DropDownItems.Add(Draft)

            Review = New ToolStripMenuItem With {.Text = GetMsg(5299)}
            Me.DropDownItems.Add(Review)

        End Sub
        Public Class NewMenu
            Inherits ToolStripMenuItem
            Public Property Brainstorm As ChoicesMenu
            Public Property Outline As ChoicesMenu
            Public Property Draft As ChoicesMenu

            Public Sub New()

                Brainstorm = New ChoicesMenu With {.Text = GetMsg(5207)}
                Me.DropDownItems.Add(Brainstorm)

                Outline = New ChoicesMenu With {.Text = GetMsg(5276)}
                Me.DropDownItems.Add(Outline)

                Draft = New ChoicesMenu With {.Text = GetMsg(5227)}
                Me.DropDownItems.Add(Draft)


            End Sub
        End Class
    End Class
    Partial Public Class ToolsMenu
        Inherits RootMenu
        Public Property Highlight As HighlightMenu
        Public Property Note As NoteMenu
        Public Property Separator1 As ToolStripSeparator
        Public Property Bookmarks As ToolStripMenuItem
        Public Property SpellCheck As ToolStripMenuItem
        Public Property RankedSpelling As ToolStripMenuItem
        Public Property WordPrediction As ToolStripMenuItem
        Public Property FloatingWordLists As ToolStripMenuItem
        Public Property SetupWordLists As ToolStripMenuItem
        Public Property FillInTheBlanks As ToolStripMenuItem
        Public Property Pronunciations As ToolStripMenuItem

        Public Property UsageLog As ToolStripMenuItem


        Public Property ColumnNotes As ColumnNotesMenu

        Public Property NoteSnippets As ToolStripMenuItem
        Public Property AddEditHyperlink As ToolStripMenuItem

        Public Property SpeechToText As ToolStripMenuItem
        Public Property Separator2 As ToolStripSeparator
        Public Property Options As ToolStripMenuItem
        Public Property LockFeatures As ToolStripMenuItem
        Public Property Customize As CustomizeMenu
        Public Property BibliographyNotes As BibliographyNotesMenu
        Public Property TagLanguage As ToolStripMenuItem


        Public Sub New()
            Highlight = New HighlightMenu With {.Text = GetMsg(5246)}
            Me.DropDownItems.Add(Highlight)

            Note = New NoteMenu With {.Text = GetMsg(5269)}
            Me.DropDownItems.Add(Note)
            TagLanguage = New ToolStripMenuItem With {.Text = GetMsg(10292)}


            Separator1 = New ToolStripSeparator
            Me.DropDownItems.Add(Separator1)

            Bookmarks = New ToolStripMenuItem With {.Text = GetMsg(5206)}
            Me.DropDownItems.Add(Bookmarks)


            SpellCheck = New ToolStripMenuItem With {.Text = GetMsg(5312)}
            Me.DropDownItems.Add(SpellCheck)

            RankedSpelling = New ToolStripMenuItem With {.Text = GetMsg(5287)}
            Me.DropDownItems.Add(RankedSpelling)

            WordPrediction = New ToolStripMenuItem With {.Text = GetMsg(5333)}
            Me.DropDownItems.Add(WordPrediction)

            FloatingWordLists = New ToolStripMenuItem With {.Text = GetMsg(5469)}
            Me.DropDownItems.Add(FloatingWordLists)

            SetupWordLists = New ToolStripMenuItem With {.Text = GetMsg(5623)}
            Me.DropDownItems.Add(SetupWordLists)


            FillInTheBlanks = New ToolStripMenuItem With {.Text = GetMsg(5234)}
            Me.DropDownItems.Add(FillInTheBlanks)

            Pronunciations = New ToolStripMenuItem With {.Text = GetMsg(5285)}
            Me.DropDownItems.Add(Pronunciations)

            UsageLog = New ToolStripMenuItem With {.Text = GetMsg(5327)}
            Me.DropDownItems.Add(UsageLog)

            ColumnNotes = New ColumnNotesMenu With {.Text = GetMsg(5213)}
            Me.DropDownItems.Add(ColumnNotes)


            NoteSnippets = New ToolStripMenuItem With {.Text = GetMsg(5550)}
            Me.DropDownItems.Add(NoteSnippets)


            AddEditHyperlink = New ToolStripMenuItem With {.Text = GetMsg(5819)}
            Me.DropDownItems.Add(AddEditHyperlink)

            BibliographyNotes = New BibliographyNotesMenu With {.Text = GetMsg(10550)}
            Me.DropDownItems.Add(BibliographyNotes)

            SpeechToText = New ToolStripMenuItem With {.Text = GetMsg(10646), .CheckOnClick = True}
            SpeechToText.ShortcutKeys = Keys.Control Or Keys.F11
            Me.DropDownItems.Add(SpeechToText)


            Separator2 = New ToolStripSeparator
            Me.DropDownItems.Add(Separator2)

            Options = New ToolStripMenuItem With {.Text = GetMsg(5274)}
            Options.ShortcutKeys = Keys.Control Or Keys.F1
            Me.DropDownItems.Add(Options)

            LockFeatures = New ToolStripMenuItem With {.Text = GetMsg(5262)}
            Me.DropDownItems.Add(LockFeatures)

            Customize = New CustomizeMenu With {.Text = GetMsg(5417)}
            Me.DropDownItems.Add(Customize)


        End Sub

        Public Sub UpdateHotKey(feature As ButtonFeature, shortcut As Keys)
            Select Case feature
                Case ButtonFeature.Bookmarks : Bookmarks.ShortcutKeys = shortcut
                Case ButtonFeature.Pronunciations : Pronunciations.ShortcutKeys = shortcut
                Case ButtonFeature.SpeechToText : SpeechToText.ShortcutKeys = shortcut
                Case ButtonFeature.SpellCheck : SpellCheck.ShortcutKeys = shortcut
                Case ButtonFeature.WordPrediction : WordPrediction.ShortcutKeys = shortcut
            End Select
        End Sub

        Partial Public Class HighlightMenu
            Inherits ToolStripMenuItem

            Public Property [Erase] As ToolStripMenuItem
            Public Property YellowHighlight As ToolStripMenuItem
            Public Property GreenHighlight As ToolStripMenuItem
            Public Property BlueHighlight As ToolStripMenuItem
            Public Property PinkHighlight As ToolStripMenuItem
            Public Property OrangeHighlight As ToolStripMenuItem
            Public Property GrayHighlight As ToolStripMenuItem
            Public Property RedCircle As ToolStripMenuItem
            Public Property BlueCircle As ToolStripMenuItem
            Public Property CrossOut As ToolStripMenuItem
            Public Property Separator1 As ToolStripSeparator

            Public Sub New()
                Initialize()
            End Sub

        End Class
    End Class

End Class
End Namespace
