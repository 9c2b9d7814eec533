' Builds the Scan drop-down of the main menu strip. The ScanMenu constructor creates localized
' items in a fixed display order, attaches two nested submenus (scanner setup and image fill
' colors), and binds shortcut keys from the configured hot keys. Captions come from GetMsg by
' message number, and initial shortcuts come from GetHotKeyForFeature. UpdateHotKey reassigns
' shortcuts later and keeps each paired monochrome/color item in step.
Namespace ModernUI
    Partial Public Class MainMenuStrip
        Inherits MenuStrip

        Partial Class ScanMenu
            Inherits RootMenu

            ''' <summary>
            ''' A ToolStripDropDownMenu rather than a menu item, so its children go into Items and
            ''' it is shown by becoming the DropDown of the ScannerSetup item in the ScanMenu
            ''' constructor; the Add order is the display order.
            ''' </summary>
            Public Class ScannerSetupMenu : Inherits ToolStripDropDownMenu
                Public Property SelectScanner As ToolStripMenuItem
                Public Property ScannedPageSize As ToolStripMenuItem
                Public Property ScannerOptimization As ToolStripMenuItem
                Public Sub New()
                    SelectScanner = New ToolStripMenuItem(GetMsg(5640))
                    Me.Items.Add(SelectScanner)
                    ScannedPageSize = New ToolStripMenuItem(GetMsg(5636))
                    Me.Items.Add(ScannedPageSize)
                    ScannerOptimization = New ToolStripMenuItem(GetMsg(5637))
                    Me.Items.Add(ScannerOptimization)
                End Sub
            End Class

            ''' <summary>
            ''' Being a ToolStripMenuItem itself, its children go into DropDownItems and its caption
            ''' is left unset here; the ScanMenu constructor supplies it through Text. The
            ''' properties expose each of the 17 entries so handlers can be attached to a specific
            ''' color.
            ''' </summary>
            Public Class ImageFillMenu : Inherits ToolStripMenuItem
                Public Property White As ToolStripMenuItem
                Public Property Black As ToolStripMenuItem
                Public Property Gray As ToolStripMenuItem
                Public Property Blue As ToolStripMenuItem
                Public Property Green As ToolStripMenuItem
                Public Property LightBlue As ToolStripMenuItem
                Public Property Red As ToolStripMenuItem
                Public Property Pink As ToolStripMenuItem
                Public Property Yellow As ToolStripMenuItem
                Public Property DarkBlue As ToolStripMenuItem
                Public Property DarkGreen As ToolStripMenuItem
                Public Property Teal As ToolStripMenuItem
                Public Property DarkRed As ToolStripMenuItem
                Public Property DarkPurple As ToolStripMenuItem
                Public Property DarkYellow As ToolStripMenuItem
                Public Property DarkGray As ToolStripMenuItem
                Public Property ColorPicker As ToolStripMenuItem
                Public Sub New()
                    White = New ToolStripMenuItem(GetMsg(5330))
                    Me.DropDownItems.Add(White)
                    Black = New ToolStripMenuItem(GetMsg(5204))
                    Me.DropDownItems.Add(Black)
                    Gray = New ToolStripMenuItem(GetMsg(5242))
                    Me.DropDownItems.Add(Gray)
                    Blue = New ToolStripMenuItem(GetMsg(5367))
                    Me.DropDownItems.Add(Blue)
                    Green = New ToolStripMenuItem(GetMsg(5480))
                    Me.DropDownItems.Add(Green)
                    LightBlue = New ToolStripMenuItem(GetMsg(5521))
                    Me.DropDownItems.Add(LightBlue)
                    Red = New ToolStripMenuItem(GetMsg(5292))
                    Me.DropDownItems.Add(Red)
                    Pink = New ToolStripMenuItem(GetMsg(5282))
                    Me.DropDownItems.Add(Pink)
                    Yellow = New ToolStripMenuItem(GetMsg(5335))
                    Me.DropDownItems.Add(Yellow)
                    DarkBlue = New ToolStripMenuItem(GetMsg(5422))
                    Me.DropDownItems.Add(DarkBlue)
                    DarkGreen = New ToolStripMenuItem(GetMsg(5424))
                    Me.DropDownItems.Add(DarkGreen)
                    Teal = New ToolStripMenuItem(GetMsg(5315))
                    Me.DropDownItems.Add(Teal)
                    DarkRed = New ToolStripMenuItem(GetMsg(5421))
                    Me.DropDownItems.Add(DarkRed)
                    DarkPurple = New ToolStripMenuItem(GetMsg(5219))
                    Me.DropDownItems.Add(DarkPurple)
                    DarkYellow = New ToolStripMenuItem(GetMsg(5425))
                    Me.DropDownItems.Add(DarkYellow)
                    DarkGray = New ToolStripMenuItem(GetMsg(5423))
                    Me.DropDownItems.Add(DarkGray)
                    ' Added after all 16 fixed colors, so the picker is always the last entry in
                    ' the list.
                    ColorPicker = New ToolStripMenuItem(GetMsg(5397))
                    Me.DropDownItems.Add(ColorPicker)
                End Sub
            End Class

            Public Property ScanRepeatedly As ToolStripMenuItem
            Public Property ScannerSetupDropDown As ScannerSetupMenu
            Public Property ScannerSetup As ToolStripMenuItem
            Public Property Separator3 As ToolStripSeparator
            Public Property ImageFill As ImageFillMenu
            Public Property ZoneEditor As ToolStripMenuItem
            Public Property HeaderFooterEditor As ToolStripMenuItem

            ''' <summary>
            ''' The order of the Add calls below is the order shown to the user, and the separators
            ''' split the drop-down into page actions, scan modes, scanner settings and editors.
            ''' </summary>
            Public Sub New()
                ' The shortcut is set on the local item before it is stored and added, so the item
                ' already carries its hot key when it appears in the menu.
                Dim startScanItem As New ToolStripMenuItem(GetMsg(5712))
                startScanItem.ShortcutKeys = GetHotKeyForFeature(ButtonFeature.StartScan)
                StartNewScan = startScanItem
                Me.DropDownItems.Add(StartNewScan)

                ' Uses the same caption and the same StartScan hot key as the item above, and
                ' UpdateHotKey changes both together so the two never drift apart.
                Dim startColorScanItem As New ToolStripMenuItem(GetMsg(5712))
                startColorScanItem.ShortcutKeys = GetHotKeyForFeature(ButtonFeature.StartScan)
                StartNewColorScan = startColorScanItem
                Me.DropDownItems.Add(StartNewColorScan)

                ' No shortcut is given here, so the cancel items have none until UpdateHotKey is
                ' called with ButtonFeature.CancelScan.
                CancelScan = New ToolStripMenuItem(GetMsg(5208))
                Me.DropDownItems.Add(CancelScan)

                ' Shares the caption of CancelScan, and UpdateHotKey updates both together.
                CancelColorScan = New ToolStripMenuItem(GetMsg(5208))
                Me.DropDownItems.Add(CancelColorScan)

                RescanPage = New ToolStripMenuItem(GetMsg(5296))
                Me.DropDownItems.Add(RescanPage)

                InsertPage = New ToolStripMenuItem(GetMsg(5251))
                Me.DropDownItems.Add(InsertPage)

                Preview = New ToolStripMenuItem(GetMsg(5882))
                Me.DropDownItems.Add(Preview)

                InsertImage = New ToolStripMenuItem(GetMsg(5512))
                Me.DropDownItems.Add(InsertImage)

                DeletePage = New ToolStripMenuItem(GetMsg(5429))
                Me.DropDownItems.Add(DeletePage)

                Corrections = New ToolStripMenuItem(GetMsg(5216))
                Me.DropDownItems.Add(Corrections)

                ReRecognizePage = New ToolStripMenuItem(GetMsg(5586))
                Me.DropDownItems.Add(ReRecognizePage)

                Separator1 = New ToolStripSeparator
                Me.DropDownItems.Add(Separator1)

                UseColor = New ToolStripMenuItem(GetMsg(5774))
                Me.DropDownItems.Add(UseColor)

                DoubleSided = New ToolStripMenuItem(GetMsg(5225))
                Me.DropDownItems.Add(DoubleSided)

                TwoPageMode = New ToolStripMenuItem(GetMsg(5719))
                Me.DropDownItems.Add(TwoPageMode)

                Separator2 = New ToolStripSeparator
                Me.DropDownItems.Add(Separator2)

                ' The only item besides the start-scan pair that receives a configured hot key at
                ' construction.
                ScanRepeatedly = New ToolStripMenuItem(GetMsg(5635))
                ScanRepeatedly.ShortcutKeys = GetHotKeyForFeature(ButtonFeature.ScanRepeatedly)
                Me.DropDownItems.Add(ScanRepeatedly)

                ' The submenu is created first so that it exists when the With initializer on the
                ' next line assigns it as the item's DropDown.
                ScannerSetupDropDown = New ScannerSetupMenu
                ScannerSetup = New ToolStripMenuItem(GetMsg(5304)) With {.DropDown = ScannerSetupDropDown}
                Me.DropDownItems.Add(ScannerSetup)

                Separator3 = New ToolStripSeparator
                Me.DropDownItems.Add(Separator3)

                ' The caption is applied through Text because the ImageFillMenu constructor takes
                ' no arguments and sets no caption.
                ImageFill = New ImageFillMenu With {
                    .Text = GetMsg(5508)
                }
                Me.DropDownItems.Add(ImageFill)

                ' This item and HeaderFooterEditor have no shortcut at construction; they get one
                ' only through UpdateHotKey.
                ZoneEditor = New ToolStripMenuItem(GetMsg(5336))
                Me.DropDownItems.Add(ZoneEditor)

                HeaderFooterEditor = New ToolStripMenuItem(GetMsg(5481))
                Me.DropDownItems.Add(HeaderFooterEditor)

            End Sub

            ''' <summary>
            ''' Maps a feature to the menu items that carry its shortcut. For example,
            ''' ButtonFeature.StartScan with Ctrl+S sets Ctrl+S on both StartNewScan and
            ''' StartNewColorScan. Features with no case here are ignored without error. Passing
            ''' Keys.None removes the shortcut, and the ShortcutKeys setter throws for a Keys value
            ''' that is not a valid shortcut combination.
            ''' </summary>
            Public Sub UpdateHotKey(ByVal feature As ButtonFeature, ByVal shortcut As Keys)
                Select Case feature
                    Case ButtonFeature.StartScan
                        Me.StartNewScan.ShortcutKeys = shortcut
                        Me.StartNewColorScan.ShortcutKeys = shortcut
                    ' Only this single item is changed, because repeated scanning has no color
                    ' counterpart.
                    Case ButtonFeature.ScanRepeatedly
                        Me.ScanRepeatedly.ShortcutKeys = shortcut
                    ' CancelScan and CancelColorScan have the same pairing as the start-scan
                    ' items, so both receive the same key.
                    Case ButtonFeature.CancelScan
                        Me.CancelScan.ShortcutKeys = shortcut
                        Me.CancelColorScan.ShortcutKeys = shortcut
                    ' The editor items follow the same pattern, each with its own feature value
                    ' and one target item.
                    Case ButtonFeature.ZoneEdit
                        Me.ZoneEditor.ShortcutKeys = shortcut
                    Case ButtonFeature.HeaderFooterEditor
                        Me.HeaderFooterEditor.ShortcutKeys = shortcut
                End Select
            End Sub
        End Class


        Partial Class ReadMenu
            Inherits RootMenu
        End Class

    End Class
End Namespace
