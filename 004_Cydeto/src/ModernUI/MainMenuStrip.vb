' Builds the application's top menu bar as a MenuStrip that creates its top-level menus in a fixed
' order and styles them. Each top-level menu derives from RootMenu, which switches its text color
' as its drop-down opens and closes. A nested renderer supplies a color table that draws borders
' and hover highlights in the ribbon's inactive tab color. The constructor picks the colors, adds
' the menus, assigns the MDI window list, and only then calls WireUpMenuItems on the finished
' strip.
Namespace ModernUI
    Partial Public Class MainMenuStrip
        Inherits MenuStrip

        Public Property File As FileMenu
        Public Property Edit As EditMenu
        Public Property Scan As ScanMenu
        Public Property Read As ReadMenu
        Public Property View As ViewMenu
        Public Property Write As WriteMenu
        Public Property Tools As ToolsMenu
        Public Property Reference As ReferenceMenu
        Public Property Window As WindowMenu
        Public Property Online As OnlineMenu
        Public Property Help As HelpMenu


        ''' <summary>
        ''' Left to right, the bar holds File, Edit, Scan, Read, View, Write, Tools, Reference,
        ''' Window, Online and Help. Each caption comes from GetMsg with a numeric id.
        ''' </summary>
        Public Sub New()
            ' Layout stays suspended while the eleven items are added and styled, so the strip
            ' lays out once at ResumeLayout instead of after every Add.
            SuspendLayout()

            Renderer = New CustomRenderer

            Dim dropDownClosedForeColor As Color
            Dim dropDownOpenForeColor As Color
            Dim containerBackColor As Color

            ' With high contrast off, closed menus show white text on a black bar and open ones
            ' show black text. With it on, the bar uses the system menu bar color with black
            ' closed text, and the open color keeps the Color structure's default value.
            If Not SystemInformation.HighContrast Then
                dropDownClosedForeColor = Color.White
                dropDownOpenForeColor = Color.Black
                containerBackColor = Color.Black
            Else
                dropDownClosedForeColor = Color.Black
                containerBackColor = SystemColors.MenuBar
            End If

            ' The closed color takes effect at once here. The RootMenu setter writes ForeColor
            ' whenever the item is not dropped down, which is always true during construction.
            File = New FileMenu With {.Text = GetMsg(5233), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(File)

            Edit = New EditMenu With {.Text = GetMsg(5228), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Edit)

            Scan = New ScanMenu With {.Text = GetMsg(5303), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Scan)

            Read = New ReadMenu With {.Text = GetMsg(1009), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Read)

            View = New ViewMenu With {.Text = GetMsg(5328), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(View)

            Write = New WriteMenu With {.Text = GetMsg(5794), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Write)

            Tools = New ToolsMenu With {.Text = GetMsg(5321), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Tools)

            Reference = New ReferenceMenu With {.Text = GetMsg(5615), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Reference)

            Window = New WindowMenu With {.Text = GetMsg(5331), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Window)

            Online = New OnlineMenu With {.Text = GetMsg(1651), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Online)

            Help = New HelpMenu With {.Text = GetMsg(1002), .DropDownClosedForeColor = dropDownClosedForeColor, .DropDownOpenForeColor = dropDownOpenForeColor}
            Items.Add(Help)


            BackColor = containerBackColor
            ' The MenuStrip appends the list of open MDI child windows under the Window menu's
            ' drop-down.
            MdiWindowListItem = Window
            ' This runs only after every top menu is in Items and the window list item is set, so
            ' it receives the complete menu tree.
            WireUpMenuItems(Me)

            ResumeLayout()
        End Sub

        ''' <summary>
        ''' A professional renderer built on the color table below. The constructor assigns it
        ''' before any items exist.
        ''' </summary>
        Private Class CustomRenderer
            Inherits ToolStripProfessionalRenderer

            Public Sub New()
                MyBase.New(New CustomColorTable)
            End Sub

            ''' <summary>
            ''' The selected gradient's begin and end return the same color, so a highlighted item
            ''' is filled flat with no visible gradient, and its border uses that color too.
            ''' </summary>
            Private Class CustomColorTable
                Inherits ProfessionalColorTable
                Public Overrides ReadOnly Property MenuItemBorder As Color
                    Get
                        Return CydetoRibbon.InactiveTabBackColor
                    End Get
                End Property

                Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
                    Get
                        Return CydetoRibbon.InactiveTabBackColor
                    End Get
                End Property
                Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
                    Get
                        Return CydetoRibbon.InactiveTabBackColor
                    End Get
                End Property
            End Class

        End Class

        ''' <summary>
        ''' Base for top-level menus that keeps two text colors and shows whichever matches the
        ''' current drop-down state.
        ''' </summary>
        Public Class RootMenu
            Inherits ToolStripMenuItem

            ''' <summary>
            ''' Records whether the drop-down is open. The setters use it to decide whether a new
            ''' color must be applied immediately or only stored.
            ''' </summary>
            Private m_IsDroppedDown As Boolean
            Private m_DropDownOpenForeColor As Color
            Private m_DropDownClosedForeColor As Color

            Public Property DropDownOpenForeColor As Color
                Get
                    Return m_DropDownOpenForeColor
                End Get
                Set(ByVal value As Color)
                    m_DropDownOpenForeColor = value
                    ' Changing the open color while the menu is closed just stores it. The new
                    ' color appears at the next OnDropDownOpened.
                    If m_IsDroppedDown Then ForeColor = value
                End Set
            End Property

            Public Property DropDownClosedForeColor As Color
                Get
                    Return m_DropDownClosedForeColor
                End Get
                Set(ByVal value As Color)
                    m_DropDownClosedForeColor = value
                    If Not m_IsDroppedDown Then ForeColor = value
                End Set
            End Property

            ''' <summary>
            ''' The flag is set first so a color setter called from a DropDownOpened handler applies
            ''' its value immediately. The base call comes last, so those handlers already see the
            ''' open color.
            ''' </summary>
            Protected Overrides Sub OnDropDownOpened(e As EventArgs)
                m_IsDroppedDown = True

                ForeColor = DropDownOpenForeColor

                MyBase.OnDropDownOpened(e)
            End Sub


            Protected Overrides Sub OnDropDownClosed(e As EventArgs)
                ' This mirrors the open case. The item returns to the closed color before
                ' DropDownClosed handlers run.
                m_IsDroppedDown = False

                ForeColor = DropDownClosedForeColor

                MyBase.OnDropDownClosed(e)
            End Sub

        End Class

        ''' <summary>
        ''' A submenu with two fixed entries, Blank and FromTemplate, created and added in that
        ''' order by the constructor through Initialize.
        ''' </summary>
        Public Class ChoicesMenu
            Inherits ToolStripMenuItem
            Public Property Blank As ToolStripMenuItem
            Public Property FromTemplate As ToolStripMenuItem


            Public Sub New()
                Initialize()
            End Sub

            Private Sub Initialize()
                Blank = New ToolStripMenuItem With {.Text = GetMsg(5840)}
                DropDownItems.Add(Blank)
                FromTemplate = New ToolStripMenuItem With {.Text = GetMsg(5841)}
                DropDownItems.Add(FromTemplate)

            End Sub

        End Class

        Partial Public Class FileMenu
            Inherits RootMenu
            ''' <summary>
            ''' The properties hold references to the File menu's entries and separators so other
            ''' code can reach them by name. Each one is Nothing until it is assigned.
            ''' </summary>
            Public Property [New] As NewMenu
            Public Property Open As ToolStripMenuItem
            Public Property Close As ToolStripMenuItem
            Public Property Save As ToolStripMenuItem
            Public Property SaveAs As ToolStripMenuItem
            Public Property SavePageRange As ToolStripMenuItem
            Public Property Separator1 As ToolStripSeparator
            Public Property OpenFromLibrary As ToolStripMenuItem
            Public Property SaveToLibrary As ToolStripMenuItem
            Public Property ConfigureLibrary As ToolStripMenuItem
            Public Property LibraryMenuItemsSeparator As ToolStripSeparator
            Public Property OpenFromGoogleDrive As ToolStripMenuItem
            Public Property CopyToGoogleDrive As ToolStripMenuItem
            Public Property LogOutOfGoogleDrive As ToolStripMenuItem
            Public Property GoogleDriveMenuItemsSeparator As ToolStripSeparator
            Public Property Extract As ExtractMenu
            Public Property Join As ToolStripMenuItem


            Public Property OpenWithEditor As OpenWithEditorMenu
            Public Property SendTo As SendToMenu
            Public Property Print As ToolStripMenuItem
            Public Property Properties As ToolStripMenuItem

            Public Property AudioFiles As AudioFilesMenu
            Public Property Separator3 As ToolStripSeparator
            Public Property RecentFiles As ToolStripMenuItem

            Public Property Separator4 As ToolStripSeparator
            Public Property CheckinLicense As ToolStripMenuItem
            Public Property MyAccount As ToolStripMenuItem
            Public Property ChangeUser As ToolStripMenuItem

            ''' <summary>
            ''' Exit is bracketed because it is a Visual Basic keyword, the same as New above.
            ''' </summary>
            Public Property [Exit] As ToolStripMenuItem
        End Class


    End Class
End Namespace
