' Builds the Read and View drop-down menus of the main menu strip as nested ToolStripMenuItem
' trees. Each menu class creates its child items in its constructor, labels them through GetMsg
' and adds them to DropDownItems, so the order of the Add calls is the order shown on screen. The
' created items are kept in public properties, so other code can attach handlers, toggle
' visibility and set shortcuts after construction. UpdateHotKey on ReadMenu and ReadingSpeedMenu
' maps a ButtonFeature to the item it drives and copies the given Keys onto that item.
Imports VB = Microsoft.VisualBasic
Imports Cydeto.ModernUI

Namespace ModernUI
	Partial Public Class MainMenuStrip : Inherits MenuStrip
#Region "Sub level root menus"
		''' <summary>
		''' Read root menu
		''' </summary>
		Partial Public Class ReadMenu : Inherits Global.Cydeto.ModernUI.MainMenuStrip.RootMenu
			''' <summary>
			''' Each item property is assigned once in the constructor and holds the same instance
			''' that was added to DropDownItems, so changes made through the property show in the
			''' menu.
			''' </summary>
			Public Property Back As ToolStripMenuItem
			Public Property StartReading As ToolStripMenuItem
			Public Property PauseReading As ToolStripMenuItem
			Public Property Forward As ToolStripMenuItem
			Public Property Separator1 As ToolStripSeparator
			Public Property ReadingSpeed As ReadingSpeedMenu
			Public Property SilentReading As ToolStripMenuItem
			Public Property ReadMode As ReadModeMenu
			Public Property ReadUnit As ReadUnitMenu
			Public Property Language As ToolStripMenuItem
			Public Property Separator2 As ToolStripSeparator
			Public Property ReadTheWeb As ToolStripMenuItem
			Public Property ImageReader As ToolStripMenuItem
			Public Property MathReader As ToolStripMenuItem

			''' <summary>
			''' Items are added in display order: the back, start, pause and forward controls, a
			''' separator, the speed, silent, mode, unit and language settings, a second separator,
			''' then the web, image and math readers.
			''' </summary>
			Public Sub New()
				Back = New ToolStripMenuItem() With {.Text = GetMsg(5368)}
				Me.DropDownItems.Add(Back)
				StartReading = New ToolStripMenuItem() With {.Text = GetMsg(5713)}
				Me.DropDownItems.Add(StartReading)
				' Pause starts hidden and disabled, so a new menu shows only the start entry until
				' other code changes these two flags.
				PauseReading = New ToolStripMenuItem() With {.Text = GetMsg(5574), .Visible = False, .Enabled = False}
				Me.DropDownItems.Add(PauseReading)
				Forward = New ToolStripMenuItem() With {.Text = GetMsg(5240)}
				Me.DropDownItems.Add(Forward)
				Separator1 = New ToolStripSeparator()
				Me.DropDownItems.Add(Separator1)
				' The With initializer runs after the ReadingSpeedMenu constructor, so the submenu
				' already holds its Increase and Decrease children when its Text is set.
				ReadingSpeed = New ReadingSpeedMenu() With {.Text = GetMsg(5590)}
				Me.DropDownItems.Add(ReadingSpeed)
				SilentReading = New ToolStripMenuItem() With {.Text = GetMsg(5704)}
				Me.DropDownItems.Add(SilentReading)
				ReadMode = New ReadModeMenu() With {.Text = GetMsg(5587)}
				Me.DropDownItems.Add(ReadMode)
				ReadUnit = New ReadUnitMenu() With {.Text = GetMsg(5588)}
				Me.DropDownItems.Add(ReadUnit)
				Language = New ToolStripMenuItem() With {.Text = GetMsg(5256)}
				Me.DropDownItems.Add(Language)
				Separator2 = New ToolStripSeparator()
				Me.DropDownItems.Add(Separator2)
				ReadTheWeb = New ToolStripMenuItem() With {.Text = GetMsg(5290)}
				Me.DropDownItems.Add(ReadTheWeb)
				ImageReader = New ToolStripMenuItem() With {.Text = GetMsg(5178)}
				Me.DropDownItems.Add(ImageReader)
				MathReader = New ToolStripMenuItem() With {.Text = GetMsg(10777)}
				Me.DropDownItems.Add(MathReader)
			End Sub

			''' <summary>
			''' A feature not listed here falls through with no change. The speed features are
			''' handled by ReadingSpeedMenu.UpdateHotKey, and this method does not forward to it, so
			''' callers must update that submenu themselves.
			''' </summary>
			Public Sub UpdateHotKey(ByVal feature As ButtonFeature, ByVal shortcut As Keys)
				Select Case feature
					Case ButtonFeature.StartReading
						StartReading.ShortcutKeys = shortcut
						' Start and pause get the same key, so the one shortcut stays bound to
						' whichever of the two entries is visible and enabled.
						PauseReading.ShortcutKeys = shortcut
					Case ButtonFeature.ReadForward
						Forward.ShortcutKeys = shortcut
					Case ButtonFeature.ReadBack
						Back.ShortcutKeys = shortcut
					Case ButtonFeature.ScreenshotReader
						ImageReader.ShortcutKeys = shortcut
				End Select
			End Sub
		End Class

		Public Class ReadingSpeedMenu : Inherits ToolStripMenuItem
			Public Property Increase As ToolStripMenuItem
			Public Property Decrease As ToolStripMenuItem

			Public Sub New()
				Increase = New ToolStripMenuItem() With {.Text = GetMsg(5250)}
				Me.DropDownItems.Add(Increase)
				Decrease = New ToolStripMenuItem() With {.Text = GetMsg(5220)}
				Me.DropDownItems.Add(Decrease)
			End Sub

			''' <summary>
			''' Same pattern as ReadMenu.UpdateHotKey, limited to the two speed items; any other
			''' feature is ignored.
			''' </summary>
			Public Sub UpdateHotKey(ByVal feature As ButtonFeature, ByVal shortcut As Keys)
				Select Case feature
					Case ButtonFeature.IncreaseReadingSpeed
						Increase.ShortcutKeys = shortcut
					Case ButtonFeature.DecreaseReadingSpeed
						Decrease.ShortcutKeys = shortcut
				End Select
			End Sub
		End Class

		Public Class ReadModeMenu : Inherits ToolStripMenuItem
			Public Property Continuous As ToolStripMenuItem
			Public Property SelfPaced As ToolStripMenuItem
			Public Property WordByWord As ToolStripMenuItem

			''' <summary>
			''' The three mode items are added in the order continuous, self-paced, word by word,
			''' and none is checked by default.
			''' </summary>
			Public Sub New()
				Continuous = New ToolStripMenuItem() With {.Text = GetMsg(5214)}
				Me.DropDownItems.Add(Continuous)
				SelfPaced = New ToolStripMenuItem() With {.Text = GetMsg(5307)}
				Me.DropDownItems.Add(SelfPaced)
				WordByWord = New ToolStripMenuItem() With {.Text = GetMsg(5334)}
				Me.DropDownItems.Add(WordByWord)
			End Sub
		End Class

		Public Class ReadUnitMenu : Inherits ToolStripMenuItem
			Public Property Word As ToolStripMenuItem
			Public Property Phrase As ToolStripMenuItem
			Public Property Line As ToolStripMenuItem
			Public Property Sentence As ToolStripMenuItem
			Public Property Paragraph As ToolStripMenuItem
			Public Property Heading As ToolStripMenuItem
			Public Property Highlight As ToolStripMenuItem

			''' <summary>
			''' The seven unit items are added from the smallest unit to the largest, with highlight
			''' last.
			''' </summary>
			Public Sub New()
				Word = New ToolStripMenuItem() With {.Text = GetMsg(5332)}
				Me.DropDownItems.Add(Word)
				Phrase = New ToolStripMenuItem() With {.Text = GetMsg(5280)}
				Me.DropDownItems.Add(Phrase)
				Line = New ToolStripMenuItem() With {.Text = GetMsg(5260)}
				Me.DropDownItems.Add(Line)
				Sentence = New ToolStripMenuItem() With {.Text = GetMsg(5308)}
				Me.DropDownItems.Add(Sentence)
				Paragraph = New ToolStripMenuItem() With {.Text = GetMsg(5568)}
				Me.DropDownItems.Add(Paragraph)
				Heading = New ToolStripMenuItem() With {.Text = GetMsg(5243)}
				Me.DropDownItems.Add(Heading)
				Highlight = New ToolStripMenuItem() With {.Text = GetMsg(5487)}
				Me.DropDownItems.Add(Highlight)
			End Sub
		End Class

		''' <summary>
		''' View root menu
		''' </summary>
		Partial Public Class ViewMenu : Inherits Global.Cydeto.ModernUI.MainMenuStrip.RootMenu
			Public Property FitTo As FitToMenu
			Public Property Zoom As ZoomMenu
			Public Property Rotate As RotateMenu
			Public Property Page As PageMenu
			Public Property Thumbnails As ThumbnailsMenu
			Public Property PageView As PageViewMenu
			Public Property Annotations As AnnotationsMenu
			Public Property Separator1 As ToolStripSeparator
			Public Property MagnifySpokenWord As ToolStripMenuItem
			Public Property ToggleLeftToolbar As ToolStripMenuItem
			Public Property ToggleTopToolbar As ToolStripMenuItem
			Public Property ToggleTopRibbon As ToolStripMenuItem

			''' <summary>
			''' All item setup is delegated to Initialize.
			''' </summary>
			Public Sub New()
				Initialize()
			End Sub

			Private Sub Initialize()
				' Each submenu type runs its own constructor first, and only then does the With
				' initializer set its Text.
				FitTo = New FitToMenu() With {.Text = GetMsg(5237)}
				Me.DropDownItems.Add(FitTo)
				Zoom = New ZoomMenu() With {.Text = GetMsg(5337)}
				Me.DropDownItems.Add(Zoom)
				Rotate = New RotateMenu() With {.Text = GetMsg(5585)}
				Me.DropDownItems.Add(Rotate)
				Page = New PageMenu() With {.Text = GetMsg(5277)}
				Me.DropDownItems.Add(Page)
				Thumbnails = New ThumbnailsMenu() With {.Text = GetMsg(5318)}
				Me.DropDownItems.Add(Thumbnails)
				PageView = New PageViewMenu() With {.Text = GetMsg(5569)}
				Me.DropDownItems.Add(PageView)
				Annotations = New AnnotationsMenu() With {.Text = GetMsg(5200)}
				Me.DropDownItems.Add(Annotations)
				Separator1 = New ToolStripSeparator()
				Me.DropDownItems.Add(Separator1)
				MagnifySpokenWord = New ToolStripMenuItem() With {.Text = GetMsg(5537)}
				' Keys.Control + Keys.K adds a modifier flag to a key code. The two values share
				' no bits, so the sum equals Keys.Control Or Keys.K.
				MagnifySpokenWord.ShortcutKeys = Keys.Control + Keys.K
				Me.DropDownItems.Add(MagnifySpokenWord)

				' The toggle items are created before the separator but added after it. Only the
				' Add order decides placement, so the menu ends with this separator followed by
				' the three toggles.
				ToggleLeftToolbar = New ToolStripMenuItem() With {.Text = GetMsg(10671)}
				ToggleTopToolbar = New ToolStripMenuItem() With {.Text = GetMsg(10672)}
				ToggleTopRibbon = New ToolStripMenuItem() With {.Text = GetMsg(10673)}
				Me.DropDownItems.Add(New ToolStripSeparator())

				' Alt, Control and a letter are combined with Or into one Keys value. The three
				' toggles use different letters, so they do not collide with each other or with
				' Ctrl+K above.
				ToggleLeftToolbar.ShortcutKeys = Keys.Alt Or Keys.Control Or Keys.L
				ToggleTopToolbar.ShortcutKeys = Keys.Alt Or Keys.Control Or Keys.T
				ToggleTopRibbon.ShortcutKeys = Keys.Alt Or Keys.Control Or Keys.R
				Me.DropDownItems.Add(ToggleLeftToolbar)
				Me.DropDownItems.Add(ToggleTopToolbar)
				Me.DropDownItems.Add(ToggleTopRibbon)
			End Sub

			Partial Public Class FitToMenu : Inherits Global.System.Windows.Forms.ToolStripMenuItem
				Public Property TextWidth As ToolStripMenuItem
				Public Property TextHeight As ToolStripMenuItem
				Public Property WidthItem As ToolStripMenuItem
				Public Property HeightItem As ToolStripMenuItem
				Public Property Page As ToolStripMenuItem

				''' <summary>
				''' Setup is left to Initialize, which runs during construction, before ViewMenu
				''' sets this menu's Text.
				''' </summary>
				Public Sub New()
					Initialize()
				End Sub
			End Class
		End Class
#End Region

	End Class

End Namespace
