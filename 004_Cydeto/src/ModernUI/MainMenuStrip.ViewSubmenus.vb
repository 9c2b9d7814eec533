' Builds the cascading submenus under the View menu of the main menu strip: fit-to, zoom, rotate,
' page navigation, thumbnails, page-view memory and annotation visibility. It also declares the
' item properties of the Write menu. Each submenu class fills its own DropDownItems in a private
' Initialize. Each child item is created, labelled with a localized string fetched by message
' number through GetMsg, stored in a public property and added to the drop-down, so display order
' follows the order of the Add calls. The properties let owning code reach individual items to
' attach handlers or change state. UpdateHotKey lets that code reassign shortcuts per feature,
' while a few items carry fixed Control-key shortcuts set at construction.
Option Strict Off
Option Explicit On

Namespace ModernUI
Partial Public Class MainMenuStrip
    Inherits MenuStrip


    Partial Public Class ViewMenu
        Inherits RootMenu
        Partial Public Class FitToMenu
            Inherits ToolStripMenuItem
            ''' <summary>
            ''' Fills the fit-to drop-down in the order text width, text height, width, height,
            ''' page. Each item is built in a With block, stored in its property and then added, so
            ''' the property and the visible entry are the same object.
            ''' </summary>
            Private Sub Initialize()
                Dim oTextWidth As New ToolStripMenuItem()
                ' VB identifiers are case-insensitive, so OTextWidth here is the same local as
                ' oTextWidth declared above; the mixed o/O casing throughout this file changes
                ' nothing.
                With OTextWidth
                    .Text = GetMsg(5723) '"Fit To Text Width"
                End With
                ' The drop-down keeps its own reference to this object. Assigning a different item
                ' to TextWidth later would not change what the menu shows, because DropDownItems
                ' still holds this one.
                TextWidth = OTextWidth
                DropDownItems.Add(TextWidth)

                Dim oTextHeight As New ToolStripMenuItem()
                With OTextHeight
                    .Text = GetMsg(5721) '"Fit To Text Height"
                End With
                TextHeight = OTextHeight
                DropDownItems.Add(TextHeight)

                Dim oWidthItem As New ToolStripMenuItem()
                With OWidthItem
                    .Text = GetMsg(5776) '"Fit To Width"
                End With
                WidthItem = OWidthItem
                DropDownItems.Add(WidthItem)

                Dim oHeightItem As New ToolStripMenuItem()
                With OHeightItem
                    .Text = GetMsg(5484) '"Fit To Height"
                End With
                HeightItem = OHeightItem
                DropDownItems.Add(HeightItem)

                Dim oPage As New ToolStripMenuItem()
                With OPage
                    .Text = GetMsg(5277) '"Page"
                End With
                Page = OPage
                DropDownItems.Add(Page)
            End Sub
            ''' <summary>
            ''' Only the FitToTextWidth feature is handled here. Any other ButtonFeature falls
            ''' through the Select Case and leaves every shortcut unchanged, so a feature can be
            ''' passed to every submenu without first checking which one owns it.
            ''' </summary>
            Public Sub UpdateHotKey(feature As ButtonFeature, shortcut As Keys)
                Select Case feature
                    Case ButtonFeature.FitToTextWidth
                        ' The new value replaces any earlier shortcut on TextWidth rather than
                        ' adding to it; the other four fit-to items are never given shortcuts by
                        ' this method.
                        TextWidth.ShortcutKeys = ShortCut
                End Select
            End Sub
        End Class
        ''' <summary>
        ''' Zoom submenu with step-zoom, reset-to-100 and zoom-to-preset entries. Its constructor
        ''' runs Initialize, so all four items exist and are in the drop-down as soon as the object
        ''' is created.
        ''' </summary>
        Public Class ZoomMenu
            Inherits ToolStripMenuItem
            ''' <summary>
            ''' In10 is bracketed here and in UpdateHotKey, but it resolves the same without
            ''' brackets, as the DropDownItems.Add(In10) call shows.
            ''' </summary>
            Public Property [In10] As ToolStripMenuItem
            Public Property Out10 As ToolStripMenuItem
            Public Property To100 As ToolStripMenuItem
            Public Property ToMyZoom As ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub

            Private Sub Initialize()
                Dim oIn10 As New ToolStripMenuItem()
                With oIn10
                    .Text = GetMsg(5249) '"Zoom In 10"
                End With
                [In10] = oIn10
                DropDownItems.Add(In10)

                Dim oOut10 As New ToolStripMenuItem()
                With oOut10
                    .Text = GetMsg(5275) '"Zoom Out 10"
                End With
                Out10 = oOut10
                DropDownItems.Add(Out10)

                Dim oTo100 As New ToolStripMenuItem()
                With oTo100
                    .Text = GetMsg(5319) '"Zoom To 100 %"
                End With
                To100 = oTo100
                DropDownItems.Add(To100)

                Dim oToMyZoom As New ToolStripMenuItem()
                With oToMyZoom
                    .Text = GetMsg(5761) '"Zoom To MyZoom %"
                    ' Keys.M Or Keys.Control combines the M key code with the Control modifier
                    ' flag, giving Ctrl+M. This shortcut stays fixed because UpdateHotKey has no
                    ' case for ToMyZoom.
                    .ShortcutKeys = Keys.M Or Keys.Control
                End With
                ToMyZoom = oToMyZoom
                DropDownItems.Add(ToMyZoom)
            End Sub
            ''' <summary>
            ''' Handles ZoomIn and ZoomOut only, mapping them to In10 and Out10. To100 keeps no
            ''' shortcut and ToMyZoom keeps Ctrl+M from construction; other features are ignored.
            ''' </summary>
            Public Sub UpdateHotKey(feature As ButtonFeature, shortcut As Keys)
                Select Case feature
                    Case ButtonFeature.ZoomIn
                        [In10].ShortcutKeys = shortcut
                    Case ButtonFeature.ZoomOut
                        Out10.ShortcutKeys = shortcut
                End Select
            End Sub
        End Class

        ''' <summary>
        ''' Rotate submenu with right, left and invert entries. It sets no shortcuts and has no
        ''' UpdateHotKey, so key bindings for these items cannot be changed through this class.
        ''' </summary>
        Public Class RotateMenu
            Inherits ToolStripMenuItem
            Public Property RightItem As ToolStripMenuItem
            Public Property LeftItem As ToolStripMenuItem
            Public Property Invert As ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Private Sub Initialize()

                Dim oRightItem As New ToolStripMenuItem()
                With OrightItem
                    .Text = GetMsg(5300) '"Rotate Right"
                End With
                RightItem = OrightItem
                DropDownItems.Add(RightItem)

                Dim oLeftItem As New ToolStripMenuItem()
                With oLeftItem
                    .Text = GetMsg(5259) '"Rotate Left"
                End With
                LeftItem = oLeftItem
                DropDownItems.Add(LeftItem)

                Dim oInvert As New ToolStripMenuItem()
                With oInvert
                    .Text = GetMsg(5253) '"Invert"
                End With
                Invert = oInvert
                DropDownItems.Add(Invert)

            End Sub
        End Class

        ''' <summary>
        ''' Page navigation submenu. The properties below are Nothing until Initialize assigns them
        ''' during construction; their position after the constructor in the source has no effect on
        ''' that.
        ''' </summary>
        Public Class PageMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Public Property First As ToolStripMenuItem
            Public Property Last As ToolStripMenuItem
            ''' <summary>
            ''' Next and GoTo are VB keywords, so these properties need brackets both here and
            ''' wherever they are referenced.
            ''' </summary>
            Public Property [Next] As ToolStripMenuItem
            Public Property Previous As ToolStripMenuItem
            Public Property [GoTo] As ToolStripMenuItem
            Public Property SetNumber As ToolStripMenuItem
            Private Sub Initialize()
                Dim oFirst As New ToolStripMenuItem()
                With OFirst
                    .Text = GetMsg(5459) '"First"
                End With
                First = OFirst
                DropDownItems.Add(First)

                Dim oLast As New ToolStripMenuItem()
                With OLast
                    .Text = GetMsg(5525) '"Last"
                End With
                Last = OLast
                DropDownItems.Add(Last)

                Dim oNext As New ToolStripMenuItem()
                With ONext
                    .Text = GetMsg(5546) '"Next"
                    ' Ctrl+E for Next, Ctrl+R for Previous and Ctrl+G for Go To are fixed here.
                    ' This class has no UpdateHotKey, so changing them means editing these lines.
                    .ShortcutKeys = Keys.E Or Keys.Control
                End With
                [Next] = ONext
                DropDownItems.Add([Next])

                Dim oPrevious As New ToolStripMenuItem()
                With OPrevious
                    .Text = GetMsg(5567) '"Previous"
                    .ShortcutKeys = Keys.R Or Keys.Control
                End With
                Previous = OPrevious
                DropDownItems.Add(Previous)


                Dim OGoTo As New ToolStripMenuItem()
                With OGoTo
                    .Text = GetMsg(5241) '"Go To"
                    .ShortcutKeys = Keys.G Or Keys.Control
                End With
                [GoTo] = OGoTo
                DropDownItems.Add([GoTo])

                ' Set Page Number is added last, so it appears at the bottom of the page submenu.
                Dim oSetNumber As New ToolStripMenuItem()
                With OSetNumber
                    .Text = GetMsg(5656) '"Set Page Number"
                End With
                SetNumber = OSetNumber
                DropDownItems.Add(SetNumber)


            End Sub
        End Class

        ''' <summary>
        ''' Thumbnail submenu holding two plain items and a nested size submenu, so the size choices
        ''' open one level deeper than the other thumbnail entries.
        ''' </summary>
        Public Class ThumbnailsMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Public Property PageThumbnail As ToolStripMenuItem
            Public Property ThumbnailView As ToolStripMenuItem
            ''' <summary>
            ''' Typed as ThumbnailSizeMenu rather than ToolStripMenuItem, so callers can reach Jumbo
            ''' through Smallest without a cast.
            ''' </summary>
            Public Property ThumbnailSize As ThumbnailSizeMenu
            Private Sub Initialize()
                Dim oPageThumbnail As New ToolStripMenuItem()
                With OPageThumbnail
                    .Text = GetMsg(5278) '"Page Thumbnail"
                End With
                PageThumbnail = OPageThumbnail
                DropDownItems.Add(PageThumbnail)

                Dim oThumbnailView As New ToolStripMenuItem()
                With OThumbnailView
                    .Text = GetMsg(5740) '"Thumbnail View"
                End With
                ThumbnailView = OThumbnailView
                DropDownItems.Add(ThumbnailView)

                ' The ThumbnailSizeMenu constructor has already filled its six size items by this
                ' point. Setting Text here only labels the cascading entry, so the submenu is
                ' complete when it is added.
                Dim oThumbnailSize As New ThumbnailSizeMenu()
                With OThumbnailSize
                    .Text = GetMsg(5739) '"Page Size"
                End With
                ThumbnailSize = OThumbnailSize
                DropDownItems.Add(ThumbnailSize)
            End Sub
            ''' <summary>
            ''' Size choices are listed from largest to smallest. The message numbers are not
            ''' sequential, so the display order comes only from the order of the Add calls below.
            ''' </summary>
            Public Class ThumbnailSizeMenu
                Inherits ToolStripMenuItem
                Public Sub New()
                    Initialize()
                End Sub
                Public Property Jumbo As ToolStripMenuItem
                Public Property Largest As ToolStripMenuItem
                Public Property Large As ToolStripMenuItem
                Public Property Medium As ToolStripMenuItem
                Public Property Small As ToolStripMenuItem
                Public Property Smallest As ToolStripMenuItem

                Private Sub Initialize()
                    Dim oJumbo As New ToolStripMenuItem()
                    With OJumbo
                        .Text = GetMsg(10470) 'Jumbo Thumbnails
                    End With
                    Jumbo = OJumbo
                    DropDownItems.Add(Jumbo)
                    Dim oLargest As New ToolStripMenuItem()
                    With OLargest
                        .Text = GetMsg(10473) 'Larger Thumbnails
                    End With
                    Largest = OLargest
                    DropDownItems.Add(Largest)
                    Dim oLarge As New ToolStripMenuItem()
                    With oLarge
                        .Text = GetMsg(10471) 'Large Thumbnails
                    End With
                    Large = oLarge
                    DropDownItems.Add(Large)
                    Dim oMedium As New ToolStripMenuItem()
                    With oMedium
                        .Text = GetMsg(10477) 'Medium Thumbnails
                    End With
                    Medium = oMedium
                    DropDownItems.Add(Medium)
                    Dim oSmall As New ToolStripMenuItem()
                    With oSmall
                        .Text = GetMsg(10468) 'Small Thumbnails
                    End With
                    Small = oSmall
                    DropDownItems.Add(Small)
                    Dim oSmallest As New ToolStripMenuItem()
                    With oSmallest
                        .Text = GetMsg(10469) 'Smaller Thumbnails
                    End With
                    Smallest = oSmallest
                    DropDownItems.Add(Smallest)
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Two-item submenu with Remember and Forget entries. Nothing here links the two, so any
        ''' relationship between them is left to the code that handles their clicks.
        ''' </summary>
        Public Class PageViewMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Public Property Remember As ToolStripMenuItem
            Public Property Forget As ToolStripMenuItem
            Private Sub Initialize()
                Dim oRemember As New ToolStripMenuItem()
                With ORemember
                    .Text = GetMsg(5294) '"Remember"
                End With
                Remember = ORemember
                DropDownItems.Add(Remember)

                Dim oForget As New ToolStripMenuItem()
                With OForget
                    .Text = GetMsg(5239) '"Forget"
                End With
                Forget = OForget
                DropDownItems.Add(Forget)
            End Sub
        End Class

        ''' <summary>
        ''' Six visibility items, one per annotation kind. None sets Checked or CheckOnClick here,
        ''' so any check mark shown for them comes from code that manages their state.
        ''' </summary>
        Public Class AnnotationsMenu
            Inherits ToolStripMenuItem
            Public Sub New()
                Initialize()
            End Sub
            Public Property ShowNotes As ToolStripMenuItem
            Public Property ShowVoiceNotes As ToolStripMenuItem
            Public Property ShowHighlighting As ToolStripMenuItem
            Public Property ShowCircles As ToolStripMenuItem
            Public Property ShowCrossOut As ToolStripMenuItem
            Public Property ShowBookmarks As ToolStripMenuItem

            Private Sub Initialize()
                Dim oShowNotes As New ToolStripMenuItem()
                With OShowNotes
                    .Text = GetMsg(5662) '"Show Notes"
                End With
                ShowNotes = OShowNotes
                DropDownItems.Add(ShowNotes)

                Dim oShowVoiceNotes As New ToolStripMenuItem()
                With OShowVoiceNotes
                    .Text = GetMsg(5663) '"Show VoiceNotes"
                End With
                ShowVoiceNotes = OShowVoiceNotes
                DropDownItems.Add(ShowVoiceNotes)

                Dim oShowHighlighting As New ToolStripMenuItem()
                With OShowHighlighting
                    .Text = GetMsg(5661) '"Show Highlighting"
                End With
                ShowHighlighting = OShowHighlighting
                DropDownItems.Add(ShowHighlighting)

                Dim oShowCircles As New ToolStripMenuItem()
                With OShowCircles
                    .Text = GetMsg(5660) '"Show Circles"
                End With
                ShowCircles = OShowCircles
                DropDownItems.Add(ShowCircles)

                Dim oShowCrossOut As New ToolStripMenuItem()
                With OShowCrossOut
                    .Text = GetMsg(10360) '"Show Cross-out"
                End With
                ShowCrossOut = OShowCrossOut
                DropDownItems.Add(ShowCrossOut)

                Dim oShowBookmarks As New ToolStripMenuItem()
                With OShowBookmarks
                    .Text = GetMsg(5659) '"Show Bookmarks"
                End With
                ShowBookmarks = OShowBookmarks
                DropDownItems.Add(ShowBookmarks)

            End Sub

        End Class

    End Class
    Partial Public Class WriteMenu
        Inherits RootMenu

        ''' <summary>
        ''' New is a VB keyword, hence the brackets. Typing the property as NewMenu gives direct
        ''' access to that submenu's own items. All four properties stay Nothing until assigned, so
        ''' code reading them has to run after they are set.
        ''' </summary>
        Public Property [New] As NewMenu
        Public Property Brainstorm As ToolStripMenuItem
        Public Property Outline As ToolStripMenuItem
        Public Property Draft As ToolStripMenuItem
    End Class


End Class
End Namespace
