' Builds the Edit drop-down of the main menu strip as a fixed tree of menu items, and declares the
' Scan menu's item properties. The EditMenu constructor creates every entry, gives it localized
' text from GetMsg and any default shortcut, stores it in a property, and appends it to
' DropDownItems. The order of the appends is the order users see. The nested classes each build
' their own sub-items the same way in their constructor. CorrectRecognitionMenu also lets callers
' change one shortcut after construction through UpdateHotKey.
Imports Cydeto.AMC_Plugin.AMC
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace ModernUI

Partial Public Class MainMenuStrip
    Inherits MenuStrip

#Region "Class Public Interfaces"

    Partial Public Class EditMenu
        Inherits RootMenu

        ''' <summary>
        ''' Backing fields for the Edit menu's own items. Each holds the same instance that the
        ''' constructor adds to DropDownItems, so callers can reach an entry to wire handlers or
        ''' toggle it.
        ''' </summary>
        Private _ImageSelector As ToolStripMenuItem
        Private _Separator2 As ToolStripSeparator
        Private _InsertPageBreak As ToolStripMenuItem
        Private _LineSpacingDropDown As LineSpacingMenu
        Private _LineSpacing As ToolStripMenuItem
        Private _TextAlignment As TextAlignmentMenu
        Private _InsertPicture As ToolStripMenuItem
        Private _PictureProperties As ToolStripMenuItem
        Private _FieldText As ToolStripMenuItem
        Private _Separator3 As ToolStripSeparator
        Private _EnableEditing As ToolStripMenuItem
        Private _MoveExistingPage As ToolStripMenuItem
        Private _CorrectRecognition As CorrectRecognitionMenu
        Private _Find As FindMenu

        ''' <summary>
        ''' The setters below only swap the stored reference and leave DropDownItems untouched.
        ''' Assigning a new item after construction neither shows it nor removes the old one from
        ''' the displayed menu.
        ''' </summary>
        Public Property ImageSelector As ToolStripMenuItem
            Get
                Return _ImageSelector
            End Get
            Set(value As ToolStripMenuItem)
                _ImageSelector = value
            End Set
        End Property

        Public Property Separator2 As ToolStripSeparator
            Get
                Return _Separator2
            End Get
            Set(value As ToolStripSeparator)
                _Separator2 = value
            End Set
        End Property

        Public Property InsertPageBreak As ToolStripMenuItem
            Get
                Return _InsertPageBreak
            End Get
            Set(value As ToolStripMenuItem)
                _InsertPageBreak = value
            End Set
        End Property

        Public Property LineSpacingDropDown As LineSpacingMenu
            Get
                Return _LineSpacingDropDown
            End Get
            Set(value As LineSpacingMenu)
                _LineSpacingDropDown = value
            End Set
        End Property

        Public Property LineSpacing As ToolStripMenuItem
            Get
                Return _LineSpacing
            End Get
            Set(value As ToolStripMenuItem)
                _LineSpacing = value
            End Set
        End Property

        Public Property TextAlignment As TextAlignmentMenu
            Get
                Return _TextAlignment
            End Get
            Set(value As TextAlignmentMenu)
                _TextAlignment = value
            End Set
        End Property

        Public Property InsertPicture As ToolStripMenuItem
            Get
                Return _InsertPicture
            End Get
            Set(value As ToolStripMenuItem)
                _InsertPicture = value
            End Set
        End Property

        Public Property PictureProperties As ToolStripMenuItem
            Get
                Return _PictureProperties
            End Get
            Set(value As ToolStripMenuItem)
                _PictureProperties = value
            End Set
        End Property

        Public Property FieldText As ToolStripMenuItem
            Get
                Return _FieldText
            End Get
            Set(value As ToolStripMenuItem)
                _FieldText = value
            End Set
        End Property

        Public Property Separator3 As ToolStripSeparator
            Get
                Return _Separator3
            End Get
            Set(value As ToolStripSeparator)
                _Separator3 = value
            End Set
        End Property

        Public Property EnableEditing As ToolStripMenuItem
            Get
                Return _EnableEditing
            End Get
            Set(value As ToolStripMenuItem)
                _EnableEditing = value
            End Set
        End Property

        Public Property MoveExistingPage As ToolStripMenuItem
            Get
                Return _MoveExistingPage
            End Get
            Set(value As ToolStripMenuItem)
                _MoveExistingPage = value
            End Set
        End Property

        Public Property CorrectRecognition As CorrectRecognitionMenu
            Get
                Return _CorrectRecognition
            End Get
            Set(value As CorrectRecognitionMenu)
                _CorrectRecognition = value
            End Set
        End Property

        Public Property Find As FindMenu
            Get
                Return _Find
            End Get
            Set(value As FindMenu)
                _Find = value
            End Set
        End Property

        ''' <summary>
        ''' Creates all nineteen entries at once, Undo at index 0 through Find at index 18. Because
        ''' labels come from GetMsg here and nowhere else in this class, text is fixed when the menu
        ''' is built.
        ''' </summary>
        Public Sub New()

            ' Undo, Separator1, Cut, Copy, Paste and SelectAll are not declared in this class but
            ' are assigned and appended here like the rest. That makes Undo the first drop-down
            ' entry.
            Undo = New ToolStripMenuItem(GetMsg(5323)) With {.ShortcutKeys = Keys.Control Or Keys.Z}
            DropDownItems.Add(Undo)

            Separator1 = New ToolStripSeparator
            DropDownItems.Add(Separator1)

            Cut = New ToolStripMenuItem(GetMsg(5416)) With {.ShortcutKeys = Keys.Control Or Keys.X}
            DropDownItems.Add(Cut)

            Copy = New ToolStripMenuItem(GetMsg(5215)) With {.ShortcutKeys = Keys.Control Or Keys.C}
            DropDownItems.Add(Copy)

            Paste = New ToolStripMenuItem(GetMsg(5279)) With {.ShortcutKeys = Keys.Control Or Keys.V}
            DropDownItems.Add(Paste)

            SelectAll = New ToolStripMenuItem(GetMsg(5644)) With {.ShortcutKeys = Keys.Control Or Keys.A}
            DropDownItems.Add(SelectAll)

            ' ImageSelector lands at index 6, after SelectAll. It carries no shortcut, so it can
            ' only be reached by clicking or menu navigation.
            ImageSelector = New ToolStripMenuItem(GetMsg(5504))
            DropDownItems.Add(ImageSelector)

            ' Separators split the list into groups: Undo alone, then the clipboard and selection
            ' commands, then the page and text layout commands, then the editing and search
            ' commands.
            Separator2 = New ToolStripSeparator
            DropDownItems.Add(Separator2)

            InsertPageBreak = New ToolStripMenuItem(GetMsg(5513))
            DropDownItems.Add(InsertPageBreak)

            ' The line-spacing choices are a separate ToolStripDropDownMenu rather than a menu
            ' item. It must exist first so it can be attached through the DropDown property of the
            ' LineSpacing item created next, and only that wrapper item is added to this menu.
            LineSpacingDropDown = New LineSpacingMenu
            LineSpacing = New ToolStripMenuItem(GetMsg(5529)) With {.DropDown = LineSpacingDropDown}
            DropDownItems.Add(LineSpacing)

            ' TextAlignmentMenu is itself a menu item that builds its own children, so it is added
            ' directly, with its caption set after construction.
            TextAlignment = New TextAlignmentMenu With {.Text = GetMsg(5724)}
            DropDownItems.Add(TextAlignment)

            InsertPicture = New ToolStripMenuItem(GetMsg(5252))
            DropDownItems.Add(InsertPicture)

            PictureProperties = New ToolStripMenuItem(GetMsg(5576))
            DropDownItems.Add(PictureProperties)

            ' FieldText takes Ctrl+T, so together with the nested menus the Edit tree claims
            ' Ctrl+Z, X, C, V, A, T, W, F, H and F10 by default.
            FieldText = New ToolStripMenuItem(GetMsg(5460)) With {.ShortcutKeys = Keys.Control Or Keys.T}
            DropDownItems.Add(FieldText)

            Separator3 = New ToolStripSeparator
            DropDownItems.Add(Separator3)

            EnableEditing = New ToolStripMenuItem(GetMsg(5229))
            DropDownItems.Add(EnableEditing)

            MoveExistingPage = New ToolStripMenuItem(GetMsg(5544))
            DropDownItems.Add(MoveExistingPage)

            ' CorrectRecognition and Find are menu-item subclasses whose sub-items exist as soon
            ' as they are constructed. The caption is the only thing set here.
            CorrectRecognition = New CorrectRecognitionMenu With {.Text = GetMsg(5404)}
            DropDownItems.Add(CorrectRecognition)


            Find = New FindMenu With {.Text = GetMsg(5235)}
            DropDownItems.Add(Find)

        End Sub

        ''' <summary>
        ''' Supplies the three spacing choices shown under the LineSpacing item. It holds only the
        ''' items, and choosing one does nothing until a caller attaches handlers.
        ''' </summary>
        Public Class LineSpacingMenu
            Inherits ToolStripDropDownMenu

            Public Sub New()
                Initialize()
            End Sub

            ''' <summary>
            ''' Adds Single, Double and Triple in that order. The brackets escape the names because
            ''' Single, Double and Object are Visual Basic keywords.
            ''' </summary>
            Private Sub Initialize()
                [Single] = New ToolStripMenuItem(GetMsg(5309))
                Items.Add([Single])

                [Double] = New ToolStripMenuItem(GetMsg(5224))
                Items.Add([Double])

                Triple = New ToolStripMenuItem(GetMsg(5322))
                Items.Add(Triple)

            End Sub

            Public Property [Single] As ToolStripMenuItem
            Public Property [Double] As ToolStripMenuItem
            Public Property Triple As ToolStripMenuItem

        End Class

        ''' <summary>
        ''' Submenu item holding the Left, Right and Centered choices. Unlike LineSpacingMenu it is
        ''' the menu item itself, so its children go into its own DropDownItems.
        ''' </summary>
        Public Class TextAlignmentMenu
            Inherits ToolStripMenuItem

            Public Sub New()
                Initialize()
            End Sub

            Private Sub Initialize()
                Left = New ToolStripMenuItem(GetMsg(5259))
                DropDownItems.Add(Left)

                Right = New ToolStripMenuItem(GetMsg(5300))
                DropDownItems.Add(Right)

                Centered = New ToolStripMenuItem(GetMsg(5210))
                DropDownItems.Add(Centered)
            End Sub

            Public Property Left As ToolStripMenuItem
            Public Property Right As ToolStripMenuItem
            Public Property Centered As ToolStripMenuItem


        End Class

        ''' <summary>
        ''' Holds the two word and text correction commands. ChangeUnderlyingWord defaults to Ctrl+W
        ''' and EditUnderlyingText to Ctrl+F10.
        ''' </summary>
        Public Class CorrectRecognitionMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Private Sub Initialize()
                ChangeUnderlyingWord = New ToolStripMenuItem(GetMsg(5382)) With {.ShortcutKeys = Keys.Control Or Keys.W}
                DropDownItems.Add(ChangeUnderlyingWord)

                EditUnderlyingText = New ToolStripMenuItem(GetMsg(5441)) With {.ShortcutKeys = Keys.Control Or Keys.F10}
                DropDownItems.Add(EditUnderlyingText)

            End Sub

            Public Property ChangeUnderlyingWord As ToolStripMenuItem
            Public Property EditUnderlyingText As ToolStripMenuItem

            ''' <summary>
            ''' Reassigns a shortcut by feature. Only ButtonFeature.EditUnderlyingText is handled;
            ''' any other feature value falls through the Select Case and leaves every shortcut
            ''' unchanged. For example, passing EditUnderlyingText with Keys.Control Or Keys.E
            ''' replaces the default Ctrl+F10 on that item.
            ''' </summary>
            Public Sub UpdateHotKey(feature As ButtonFeature, shortcut As Keys)
                Select Case feature
                    Case ButtonFeature.EditUnderlyingText
                        EditUnderlyingText.ShortcutKeys = shortcut
                End Select
            End Sub

        End Class

        ''' <summary>
        ''' Groups the search commands: TextItem with Ctrl+F, Object without a shortcut, and
        ''' ReplaceText with Ctrl+H.
        ''' </summary>
        Public Class FindMenu
            Inherits ToolStripMenuItem

            Public Sub New()
                Initialize()
            End Sub
            Private Sub Initialize()

                TextItem = New ToolStripMenuItem(GetMsg(5316)) With {.ShortcutKeys = Keys.Control Or Keys.F}
                DropDownItems.Add(TextItem)

                [Object] = New ToolStripMenuItem(GetMsg(5270))
                DropDownItems.Add([Object])

                ReplaceText = New ToolStripMenuItem(GetMsg(5295)) With {.ShortcutKeys = Keys.Control Or Keys.H}
                DropDownItems.Add(ReplaceText)

                ' This separator is appended last inside the Find submenu and is exposed as a
                ' property, so callers can reach it after construction.
                Separator1 = New ToolStripSeparator
                DropDownItems.Add(Separator1)


            End Sub


            Public Property TextItem As ToolStripMenuItem
            Public Property [Object] As ToolStripMenuItem
            Public Property ReplaceText As ToolStripMenuItem
            Public Property Separator1 As ToolStripSeparator
        End Class

    End Class

    Partial Public Class ScanMenu
        Inherits RootMenu

        ''' <summary>
        ''' Only item properties are declared for the Scan menu here. Nothing in this class creates
        ''' or adds them, so each stays Nothing until assigned, and each must also be added to
        ''' DropDownItems before it appears.
        ''' </summary>
        Public Property StartNewScan As ToolStripMenuItem
        Public Property StartNewColorScan As ToolStripMenuItem
        Public Property CancelScan As ToolStripMenuItem
        Public Property CancelColorScan As ToolStripMenuItem
        Public Property RescanPage As ToolStripMenuItem
        Public Property InsertPage As ToolStripMenuItem
        Public Property Preview As ToolStripMenuItem
        Public Property InsertImage As ToolStripMenuItem
        Public Property DeletePage As ToolStripMenuItem
        Public Property Corrections As ToolStripMenuItem
        Public Property ReRecognizePage As ToolStripMenuItem
        Public Property Separator1 As ToolStripSeparator
        Public Property UseColor As ToolStripMenuItem
        Public Property DoubleSided As ToolStripMenuItem
        Public Property TwoPageMode As ToolStripMenuItem
        Public Property Separator2 As ToolStripSeparator

    End Class
#End Region
End Class
End Namespace
