' Builds the drop-down contents of several submenus of the main menu strip: highlight, notes,
' column notes, bibliography notes and customize under the tools menu, and the whole reference
' menu. Each class creates its items, stores each one in a public property so other code can reach
' it, and appends it to DropDownItems, so the on-screen order is the order of the Add calls. Every
' caption comes from GetMsg with a fixed message number. Apart from Ctrl+L on SpellWord, shortcut
' keys are assigned afterwards through NoteMenu.UpdateHotKey.
Option Explicit On
Option Strict On

Imports Cydeto.LocaleModule

Namespace ModernUI

Partial Public Class MainMenuStrip
    Inherits MenuStrip

    Partial Public Class ToolsMenu
        Inherits RootMenu

        Partial Public Class HighlightMenu
            Inherits ToolStripMenuItem

            ''' <summary>
            ''' The items appear in the drop-down in the order added here: erase, six highlight
            ''' colours, two circles, cross-out, then a separator last.
            ''' </summary>
            Private Sub Initialize()
                ' Erase is a Visual Basic keyword, so the member name must be written in brackets.
                [Erase] = New ToolStripMenuItem With {.Text = GetMsg(5231)}
                DropDownItems.Add([Erase])

                YellowHighlight = New ToolStripMenuItem With {.Text = GetMsg(5187)}
                DropDownItems.Add(YellowHighlight)

                GreenHighlight = New ToolStripMenuItem With {.Text = GetMsg(5188)}
                DropDownItems.Add(GreenHighlight)

                BlueHighlight = New ToolStripMenuItem With {.Text = GetMsg(5189)}
                DropDownItems.Add(BlueHighlight)

                PinkHighlight = New ToolStripMenuItem With {.Text = GetMsg(5190)}
                DropDownItems.Add(PinkHighlight)

                OrangeHighlight = New ToolStripMenuItem With {.Text = GetMsg(5191)}
                DropDownItems.Add(OrangeHighlight)

                GrayHighlight = New ToolStripMenuItem With {.Text = GetMsg(5192)}
                DropDownItems.Add(GrayHighlight)

                RedCircle = New ToolStripMenuItem With {.Text = GetMsg(5193)}
                DropDownItems.Add(RedCircle)

                BlueCircle = New ToolStripMenuItem With {.Text = GetMsg(5194)}
                DropDownItems.Add(BlueCircle)

                CrossOut = New ToolStripMenuItem With {.Text = GetMsg(10359)}
                DropDownItems.Add(CrossOut)

                Separator1 = New ToolStripSeparator
                DropDownItems.Add(Separator1)

            End Sub 'Initialize


        End Class 'HighlightMenu


        ''' <summary>
        ''' Items are built in the constructor, so every property is already set once New returns.
        ''' </summary>
        Public Class NoteMenu
            Inherits ToolStripMenuItem


            Public Sub New()
                Me.Initialize()
            End Sub
            ''' <summary>
            ''' Adds nine items with a separator between DeleteNote and DefaultNoteOptions, so the
            ''' options entry sits apart at the bottom of the drop-down.
            ''' </summary>
            Private Sub Initialize()
                AddFootnote = New ToolStripMenuItem With {.Text = GetMsg(5351)}
                DropDownItems.Add(AddFootnote)
                AddStickyNote = New ToolStripMenuItem With {.Text = GetMsg(5352)}
                DropDownItems.Add(AddStickyNote)
                AddBubbleNote = New ToolStripMenuItem With {.Text = GetMsg(9070)}
                DropDownItems.Add(AddBubbleNote)
                EditBubbleNote = New ToolStripMenuItem With {.Text = GetMsg(9072)}
                DropDownItems.Add(EditBubbleNote)
                AddTextNote = New ToolStripMenuItem With {.Text = GetMsg(5353)}
                DropDownItems.Add(AddTextNote)
                CloseFootnote = New ToolStripMenuItem With {.Text = GetMsg(5212)}
                DropDownItems.Add(CloseFootnote)
                AddVoiceNote = New ToolStripMenuItem With {.Text = GetMsg(5354)}
                DropDownItems.Add(AddVoiceNote)
                DeleteNote = New ToolStripMenuItem With {.Text = GetMsg(5222)}
                DropDownItems.Add(DeleteNote)
                Separator1 = New ToolStripSeparator
                DropDownItems.Add(Separator1)
                DefaultNoteOptions = New ToolStripMenuItem With {.Text = GetMsg(5428)}
                DropDownItems.Add(DefaultNoteOptions)
            End Sub

            ''' <summary>
            ''' Each property holds a reference to an item placed in DropDownItems by Initialize.
            ''' Assigning a different item later does not change what the drop-down shows, and
            ''' UpdateHotKey would then change the new item, not the visible one.
            ''' </summary>
            Public Property AddFootnote As ToolStripMenuItem
            Public Property AddStickyNote As ToolStripMenuItem
            Public Property AddBubbleNote As ToolStripMenuItem
            Public Property EditBubbleNote As ToolStripMenuItem
            Public Property AddTextNote As ToolStripMenuItem
            Public Property CloseFootnote As ToolStripMenuItem
            Public Property AddVoiceNote As ToolStripMenuItem
            Public Property DeleteNote As ToolStripMenuItem
            Public Property Separator1 As ToolStripSeparator
            Public Property DefaultNoteOptions As ToolStripMenuItem
            ''' <summary>
            ''' Sends a shortcut to one of four items: Footnote goes to AddFootnote, CloseFootnote
            ''' to CloseFootnote, VoiceNote to AddVoiceNote and NoteOptions to DefaultNoteOptions.
            ''' Any other feature value matches no Case and changes nothing, so sticky, bubble, text
            ''' and delete notes get no shortcut here. The new value replaces any shortcut the item
            ''' already had. WinForms raises an exception for a key combination it will not accept
            ''' as a shortcut.
            ''' </summary>
            Public Sub UpdateHotKey(ByVal feature As ButtonFeature, ByVal shortcut As Keys)
                Select Case feature

                    Case ButtonFeature.Footnote
                        AddFootnote.ShortcutKeys = shortcut

                    Case ButtonFeature.CloseFootnote
                        CloseFootnote.ShortcutKeys = shortcut

                    Case ButtonFeature.VoiceNote
                        AddVoiceNote.ShortcutKeys = shortcut

                    Case ButtonFeature.NoteOptions
                        DefaultNoteOptions.ShortcutKeys = shortcut
                End Select
            End Sub
        End Class 'NoteMenu

        ''' <summary>
        ''' Holds eight file-style commands for column notes, with no separators between them.
        ''' </summary>
        Public Class ColumnNotesMenu
            Inherits ToolStripMenuItem

            Public Sub New()
                Me.Initialize()
            End Sub
            ''' <summary>
            ''' The two cloud-save entries are placed after Save As and before Join, matching the
            ''' Add order below.
            ''' </summary>
            Private Sub Initialize()
                NewColumnNotes = New ToolStripMenuItem With {.Text = GetMsg(5828)}
                DropDownItems.Add(NewColumnNotes)
                OpenColumnNotes = New ToolStripMenuItem With {.Text = GetMsg(5829)}
                DropDownItems.Add(OpenColumnNotes)
                CloseColumnNotes = New ToolStripMenuItem With {.Text = GetMsg(5830)}
                DropDownItems.Add(CloseColumnNotes)
                SaveColumnNotes = New ToolStripMenuItem With {.Text = GetMsg(5831)}
                DropDownItems.Add(SaveColumnNotes)
                SaveColumnNotesAs = New ToolStripMenuItem With {.Text = GetMsg(5832)}
                DropDownItems.Add(SaveColumnNotesAs)
                SaveColumnNoteToUL = New ToolStripMenuItem With {.Text = GetMsg(10666)}
                DropDownItems.Add(SaveColumnNoteToUL)
                SaveColumnNoteToGoogleDrive = New ToolStripMenuItem With {.Text = GetMsg(10667)}
                DropDownItems.Add(SaveColumnNoteToGoogleDrive)
                JoinColumnNotes = New ToolStripMenuItem With {.Text = GetMsg(5833)}
                DropDownItems.Add(JoinColumnNotes)
            End Sub

            Public Property NewColumnNotes As ToolStripMenuItem
            Public Property OpenColumnNotes As ToolStripMenuItem
            Public Property CloseColumnNotes As ToolStripMenuItem
            Public Property SaveColumnNotes As ToolStripMenuItem
            Public Property SaveColumnNotesAs As ToolStripMenuItem
            Public Property SaveColumnNoteToUL As ToolStripMenuItem
            Public Property SaveColumnNoteToGoogleDrive As ToolStripMenuItem
            Public Property JoinColumnNotes As ToolStripMenuItem
        End Class 'ColumnNotesMenu

        ''' <summary>
        ''' The drop-down order follows Initialize, with New first and Open second, and not the
        ''' property declarations below, which list Open first.
        ''' </summary>
        Public Class BibliographyNotesMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Me.Initialize()
            End Sub

            ''' <summary>
            ''' GenerateBibliography is added last, after the five file-style commands.
            ''' </summary>
            Private Sub Initialize()
                NewBibliographyNotes = New ToolStripMenuItem With {.Text = GetMsg(10551)}
                DropDownItems.Add(NewBibliographyNotes)

                OpenBibliographyNotes = New ToolStripMenuItem With {.Text = GetMsg(10552)}
                DropDownItems.Add(OpenBibliographyNotes)

                CloseBibliographyNotes = New ToolStripMenuItem With {.Text = GetMsg(10553)}
                DropDownItems.Add(CloseBibliographyNotes)

                SaveBibliographyNotes = New ToolStripMenuItem With {.Text = GetMsg(10554)}
                DropDownItems.Add(SaveBibliographyNotes)

                SaveBibliographyNotesAs = New ToolStripMenuItem With {.Text = GetMsg(10555)}
                DropDownItems.Add(SaveBibliographyNotesAs)

                GenerateBibliography = New ToolStripMenuItem With {.Text = GetMsg(10556)}
                DropDownItems.Add(GenerateBibliography)

            End Sub

            Public Property OpenBibliographyNotes As ToolStripMenuItem
            Public Property NewBibliographyNotes As ToolStripMenuItem
            Public Property CloseBibliographyNotes As ToolStripMenuItem
            Public Property SaveBibliographyNotes As ToolStripMenuItem
            Public Property SaveBibliographyNotesAs As ToolStripMenuItem
            Public Property GenerateBibliography As ToolStripMenuItem
        End Class

        ''' <summary>
        ''' Unlike the other submenus, this class builds its single item in the constructor itself,
        ''' with no separate Initialize.
        ''' </summary>
        Public Class CustomizeMenu
            Inherits ToolStripMenuItem


            Public Sub New()
                RightMouseButton = New ToolStripMenuItem With {.Text = GetMsg(5301)}
                DropDownItems.Add(RightMouseButton)
            End Sub
            Public Property RightMouseButton As ToolStripMenuItem
        End Class
    End Class 'ToolsMenu

    ''' <summary>
    ''' Top-level reference menu. Two of its entries are submenus of their own types,
    ''' SelectedWordMenu and SelectDictionaryMenu, and the rest are plain items.
    ''' </summary>
    Public Class ReferenceMenu
        Inherits RootMenu

        Public Sub New()
            ' Runs the RootMenu constructor before any item is added to DropDownItems.
            MyBase.New

            ' The With block sets Text after the SelectedWordMenu constructor has finished, so
            ' this caption overrides any text that constructor gave the submenu.
            SelectedWord = New SelectedWordMenu() With {.Text = GetMsg(5306)}
            DropDownItems.Add(SelectedWord)
            LookUpWordIType = New ToolStripMenuItem With {.Text = GetMsg(5535)}
            DropDownItems.Add(LookUpWordIType)
            SpellWord = New ToolStripMenuItem With {.Text = GetMsg(5708)}
            ' Combines the L key code with the Control modifier flag, giving Ctrl+L. This shortcut
            ' is fixed here and not applied through an UpdateHotKey method.
            SpellWord.ShortcutKeys = Keys.L Or Keys.Control
            DropDownItems.Add(SpellWord)
            ' Separates the three word commands above from the dictionary submenu below.
            Separator1 = New ToolStripSeparator
            DropDownItems.Add(Separator1)
            SelectDictionary = New SelectDictionaryMenu() With {.Text = GetMsg(5645)}
            DropDownItems.Add(SelectDictionary)
        End Sub
        Public Property SelectedWord As SelectedWordMenu 'the Selected Word submenu
        Public Property LookUpWordIType As ToolStripMenuItem
        Public Property SpellWord As ToolStripMenuItem
        Public Property Separator1 As ToolStripSeparator
        Public Property SelectDictionary As SelectDictionaryMenu
    End Class

End Class 'MainMenuStrip
End Namespace
