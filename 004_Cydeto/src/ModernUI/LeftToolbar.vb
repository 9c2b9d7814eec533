' LeftToolbar is a scrollable panel that shows an ordered list of tool controls in a two-column
' table. Init and Reinit build that list from button types through their templates. AddTool and
' RemoveTool keep toolList, typesByTool and buttonsByType in step but leave the table alone, so
' callers must run Arrange afterwards to rebuild it. Each tool shares one ToolContextMenu, which
' inserts or deletes tools relative to the right-clicked control and finds the toolbar by walking
' up its parents. Left and right arrow keys move focus between the toolbar's controls.
Namespace ModernUI
Partial Public Class LeftToolbar : Inherits Panel


    Public Property ToolTip As ToolTip
    Public Property TableLayout As TableLayoutPanel
    Public Property ToolMenu As ToolContextMenu
    Public Property ToolbarMenu As ToolbarContextMenu

    ''' <summary>
    ''' Holds one entry per non-separator type, so each such tool can appear only once (AddTool
    ''' throws on a repeat). Separators are never keyed here, so any number of them may be present.
    ''' </summary>
    Private buttonsByType As Dictionary(Of modToolButtons.ToolbarButtonType, Control)
    ''' <summary>
    ''' Maps every control in toolList, separators included, back to its type; Arrange,
    ''' GetToolTypeList and RemoveTool all expect each toolList entry to be here.
    ''' </summary>
    Private typesByTool As Dictionary(Of Control, modToolButtons.ToolbarButtonType)
    ''' <summary>
    ''' Order of this list is the display order used by Arrange.
    ''' </summary>
    Private toolList As List(Of Control)
    ''' <summary>
    ''' Set only when Init receives defaultTools; Reinit falls back to it when given Nothing, and if
    ''' it was never set, Init(Nothing) leaves the toolbar empty.
    ''' </summary>
    Private defaultToolList As List(Of modToolButtons.ToolbarButtonType)

    Public Event ButtonAdded(toolbar As LeftToolbar, type As modToolButtons.ToolbarButtonType)
    Public Event ToolbarChanged()

    Public Sub New()
        SuspendLayout()
        AutoScroll = True


        'Can put any background image right here...
        BackgroundImage = My.Resources.ModernUI.toolbar_bg
        BackgroundImageLayout = ImageLayout.Tile

        ToolTip = New ToolTip

        ToolbarMenu = New ToolbarContextMenu
        'Assign the toolbar context menu
        ContextMenuStrip = ToolbarMenu

        ToolMenu = New ToolContextMenu

        ' Docked to the top and auto-sized, so the panel's AutoScroll scrolls once the table grows
        ' taller than the panel.
        TableLayout = New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .BackColor = Color.Transparent}
        Controls.Add(TableLayout)

        buttonsByType = New Dictionary(Of modToolButtons.ToolbarButtonType, Control)
        typesByTool = New Dictionary(Of Control, modToolButtons.ToolbarButtonType)

        toolList = New List(Of Control)

        ResumeLayout()
    End Sub

    Private ReadOnly Property ButtonCount As Integer
        Get
            Return toolList.Count
        End Get
    End Property

    ''' <summary>
    ''' Inserts at a toolList index from 0 to ButtonCount (List.Insert throws outside that range).
    ''' Web-license-only tools are skipped without error or event unless this is a web-license
    ''' product. isLoading suppresses only ToolbarChanged, while ButtonAdded still fires during
    ''' Init.
    ''' </summary>
    Private Sub AddTool(index As Integer, toolType As modToolButtons.ToolbarButtonType, isLoading As Boolean)
        ' The duplicate check runs before the license filter, so a repeat throws even for a tool
        ' that would have been skipped.
        If buttonsByType.ContainsKey(toolType) Then Throw New InvalidOperationException("button is already contained in toolbar")

        Dim template = modToolButtons.GetTemplate(toolType)

        If (WebLic.IsWebLicProduct Or (Not template.WebLicenseOnly)) Then
            Dim button = template.Create(ToolTip)
            ' All tools share one menu, and its SourceControl at opening tells it which tool was
            ' clicked.
            button.ContextMenuStrip = ToolMenu

            WireUpControl(button)

            toolList.Insert(index, button)
            typesByTool.Add(button, toolType)

            'don't add to buttonsByType or raise insert event if separator, but OK to arrange
            If toolType <> modToolButtons.ToolbarButtonType.Separator Then
                buttonsByType.Add(toolType, button)
                RaiseEvent ButtonAdded(Me, toolType)
            End If

            If Not isLoading Then
                RaiseEvent ToolbarChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Throws KeyNotFoundException for a control that is not a tool. The control is not disposed
    ''' here; the next Arrange disposes it because it is no longer in toolList.
    ''' </summary>
    Private Sub RemoveTool(tool As Control)
        Dim type = typesByTool(tool)

        toolList.Remove(tool)
        typesByTool.Remove(tool)
        If type <> modToolButtons.ToolbarButtonType.Separator Then buttonsByType.Remove(type)

        RaiseEvent ToolbarChanged()
    End Sub
    ''' <summary>
    ''' Rebuilds the table from toolList. Example with non-spanning A and B, spanning S, and
    ''' non-spanning C: spacer in row 0, A at row 1 column 0, B at row 1 column 1, S across row 2, C
    ''' at row 3 column 0.
    ''' </summary>
    Private Sub Arrange()
        SuspendLayout()
        TableLayout.SuspendLayout()

        ' Computed before Clear, so removed tools and the previous spacer are disposed while live
        ' tools survive to be re-added.
        Dim staleControls = TableLayout.Controls.Cast(Of Control)().Where(Function(c) Not toolList.Contains(c)).ToList()
        TableLayout.Controls.Clear()
        For Each stale In staleControls
            stale.Dispose()
        Next
        TableLayout.ColumnStyles.Clear()
        TableLayout.RowStyles.Clear()

        'Two columns of equal width
        For x = 1 To 2
            TableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Next

        'Add a spacer to the top row
        TableLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ' A zero-height control spanning both columns fills row 0; it is not in toolList, so the
        ' next Arrange disposes it.
        Dim spacer = New Control With {.Height = 0}
        TableLayout.Controls.Add(spacer, 0, TableLayout.RowStyles.Count - 1)
        TableLayout.SetColumnSpan(spacer, 2)

        Dim prevType As modToolButtons.ToolbarButtonType? = Nothing
        Dim inconsistentRowForPrevTool As Boolean = False
        'start at column 2 to trigger switch at row start
        Dim column = 2

        For i = 0 To toolList.Count - 1
            Dim control = toolList(i)
            Dim type = typesByTool(control)

            Dim template = modToolButtons.GetTemplate(type)

            'switch at full or at spacerRow (okay to have triple row)
            If column = 2 Or (column = 1 AndAlso template.SpansRow) Then
                If prevType Is Nothing Then
                    inconsistentRowForPrevTool = False
                Else
                    ' True when the tool that ended the previous row was a separator; every tool
                    ' in the new row then gets no top margin.
                    inconsistentRowForPrevTool = (prevType = modToolButtons.ToolbarButtonType.Separator)
                End If

                TableLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
                column = 0
            End If


            Dim rowIndex = TableLayout.RowStyles.Count - 1
            TableLayout.Controls.Add(control, column, rowIndex)

            ' The 10-pixel top margin spaces rows apart, except for separators and rows right
            ' after one.
            Dim marginTop = If(type = modToolButtons.ToolbarButtonType.Separator Or inconsistentRowForPrevTool, 0, 10)
            If template.SpansRow Then
                TableLayout.SetColumnSpan(control, 2)
                control.Anchor = AnchorStyles.None
                control.Margin = New Padding(0, marginTop, 0, 0)
                column += 2
            Else
                ' The left cell hugs the right edge and the right cell hugs the left, each with 5
                ' pixels toward the centre, so a pair sits centred with a 10-pixel gap.
                If column = 0 Then
                    control.Anchor = AnchorStyles.Right
                    control.Margin = New Padding(0, marginTop, 5, 0)
                Else
                    control.Anchor = AnchorStyles.Left
                    control.Margin = New Padding(5, marginTop, 0, 0)
                End If

                column += 1
            End If


            prevType = type
        Next

        TableLayout.ResumeLayout()
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns Nothing for an absent type or a separator; the stored Control is converted to
    ''' ImageButton, which throws InvalidCastException if it is another kind of control.
    ''' </summary>
    Public Function GetImageButton(type As modToolButtons.ToolbarButtonType) As ModernControls.ImageButton
        Return If(buttonsByType.ContainsKey(type), buttonsByType(type), Nothing)
    End Function

    ''' <summary>
    ''' Same lookup as GetImageButton, converted to Panel for grouped buttons.
    ''' </summary>
    Public Function GetButtonGroup(type As modToolButtons.ToolbarButtonType) As Panel
        Return If(buttonsByType.ContainsKey(type), buttonsByType(type), Nothing)
    End Function

    ''' <summary>
    ''' Types come back in display order, separators included and license-filtered tools absent, so
    ''' the list can be passed back to Init.
    ''' </summary>
    Public Function GetToolTypeList() As List(Of modToolButtons.ToolbarButtonType)
        Dim list As New List(Of modToolButtons.ToolbarButtonType)

        For Each tool In toolList
            list.Add(typesByTool(tool))
        Next

        Return list
    End Function

    ''' <summary>
    ''' Clears the maps without disposing the old controls; they remain in TableLayout until Arrange
    ''' disposes them as stale. New controls are created for every type. A Nothing defaultTools
    ''' keeps the previous default list.
    ''' </summary>
    Public Sub Init(ByRef toolArray As List(Of modToolButtons.ToolbarButtonType), Optional ByRef defaultTools As List(Of modToolButtons.ToolbarButtonType) = Nothing)
        toolList.Clear()
        typesByTool.Clear()
        buttonsByType.Clear()
        If toolArray IsNot Nothing Then
            For Each tool In toolArray
                AddTool(ButtonCount, tool, True)
            Next
        End If

        If defaultTools IsNot Nothing Then defaultToolList = New List(Of modToolButtons.ToolbarButtonType)(defaultTools)

        Arrange()
    End Sub

    Public Sub Reinit(toolArray As List(Of modToolButtons.ToolbarButtonType))
        Init(If(toolArray Is Nothing, defaultToolList, toolArray))
    End Sub

    ''' <summary>
    ''' Recurses into panels, so grouped buttons get their leaf controls hooked rather than the
    ''' panel itself.
    ''' </summary>
    Private Sub WireUpControl(control As Control)
        If TypeOf control Is Panel Then
            For Each subControl As Control In DirectCast(control, Panel).Controls
                WireUpControl(subControl)
            Next
        Else
            AddHandler control.MouseHover, AddressOf MouseHoverToSpeak
            AddHandler control.GotFocus, AddressOf MouseHoverToSpeak
        End If
    End Sub
    ''' <summary>
    ''' Hover and focus both route through the same handler, passing the toolbar's shared ToolTip.
    ''' </summary>
    Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
        modTopLevel.MouseHoverToSpeakToolTip(sender, ToolTip)
    End Sub

    'Prevent focus from going to toolbar's child controls during arrow-key navigation
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Returning False keeps the base dialog-key handling from moving focus on left and right,
        ' leaving those keys to ProcessKeyPreview.
        If keyData = Keys.Left OrElse keyData = Keys.Right Then
            Return False
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    'Left/right arrows move focus between the toolbar's controls
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        ' Masking with Keys.KeyCode strips modifier bits; &H100 is the Win32 WM_KEYDOWN message,
        ' and returning True consumes the key.
        Dim keyCode = CType(m.WParam.ToInt32() And Keys.KeyCode, Keys)
        If m.Msg = &H100 Then
            If keyCode = Keys.Right Then
                ChangeFocus(True)
                Return True
            ElseIf keyCode = Keys.Left Then
                ChangeFocus(False)
                Return True
            End If
        End If

        Return MyBase.ProcessKeyPreview(m)
    End Function

    ''' <summary>
    ''' Moves from the form's active control to the next or previous control inside this panel,
    ''' including nested controls and wrapping at either end, without requiring TabStop.
    ''' </summary>
    Private Sub ChangeFocus(bForward As Boolean)
        Dim form = CType(gMDIParent, MainForm)
        Me.SelectNextControl(form.ActiveControl, bForward, False, True, True)
    End Sub

    ''' <summary>
    ''' Base for the toolbar menus: two insert submenus plus load and save items. Subclasses choose
    ''' which InsertPosition each submenu applies.
    ''' </summary>
    Public MustInherit Class AbstractToolbarContextMenu : Inherits ContextMenuStrip
        Public Enum InsertPosition
            Beginning
            Before
            After
            [End]
        End Enum
        ''' <summary>
        ''' Groups insertable tools into one child item per category.
        ''' </summary>
        Public Class InsertToolSubmenu : Inherits ToolStripMenuItem
            Public Property Categories As Dictionary(Of modToolButtons.ToolbarButtonCategory, ToolStripMenuItem)
            Public Sub New(label As String)
                Text = label
                Categories = New Dictionary(Of modToolButtons.ToolbarButtonCategory, ToolStripMenuItem) From
                {
                    {modToolButtons.ToolbarButtonCategory.Files, New ToolStripMenuItem(GetMsg(5269))},
                    {modToolButtons.ToolbarButtonCategory.View, New ToolStripMenuItem(GetMsg(5246))},
                    {modToolButtons.ToolbarButtonCategory.ReadingProgram, New ToolStripMenuItem(GetMsg(5615))},
                    {modToolButtons.ToolbarButtonCategory.Bookmarks, New ToolStripMenuItem(GetMsg(9354))},
                    {modToolButtons.ToolbarButtonCategory.Tools, New ToolStripMenuItem(GetMsg(5303))},
                    {modToolButtons.ToolbarButtonCategory.PreferencesAndHelp, New ToolStripMenuItem(GetMsg(5794))},
                    {modToolButtons.ToolbarButtonCategory.SpecialLicense, New ToolStripMenuItem(GetMsg(10436))},
                    {modToolButtons.ToolbarButtonCategory.Undocumented, New ToolStripMenuItem(GetMsg(10460))}
                }

                ' Categories are sorted by label with the & mnemonic markers ignored.
                For Each cat In Categories.Values.OrderBy(Function(v) v.Text.Replace("&", ""))
                    DropDownItems.Add(cat)
                Next
            End Sub
        End Class

        Property InsertBefore As InsertToolSubmenu
        Property InsertAfter As InsertToolSubmenu
        Property LoadToolbarSet As ToolStripMenuItem
        Property SaveToolbarSet As ToolStripMenuItem

        ''' <summary>
        ''' Captured in OnOpening because item clicks arrive after SourceControl is no longer
        ''' reliable; GetToolbar and onInsert both start from it.
        ''' </summary>
        Protected sourceTool As Control

        Protected Sub New(insertBeforeText As String, insertBeforePosition As InsertPosition, insertAfterText As String, insertAfterPosition As InsertPosition)
            InsertBefore = New InsertToolSubmenu(insertBeforeText)
            WireUpTSI(InsertBefore)
            Items.Add(InsertBefore)

            InsertAfter = New InsertToolSubmenu(insertAfterText)
            WireUpTSI(InsertAfter)
            Items.Add(InsertAfter)

            Items.Add(New ToolStripSeparator)

            LoadToolbarSet = New ToolStripMenuItem(GetMsg(2081))
            WireUpTSI(LoadToolbarSet)
            Items.Add(LoadToolbarSet)

            SaveToolbarSet = New ToolStripMenuItem(GetMsg(2082))
            WireUpTSI(SaveToolbarSet)
            Items.Add(SaveToolbarSet)

            ' Types are sorted by menu name with & removed, so each category lists its tools
            ' alphabetically.
            Dim types As List(Of modToolButtons.ToolbarButtonType) = [Enum].GetValues(GetType(modToolButtons.ToolbarButtonType)).OfType(Of modToolButtons.ToolbarButtonType).OrderBy(Function(type) modToolButtons.GetTemplate(type).ContextMenuName.Replace("&", "")).ToList()

            ' Each permitted type gets one item per submenu, named after its enum value so that
            ' OnOpening can Find it; the lookup throws if a template's category has no submenu.
            For Each category As modToolButtons.ToolbarButtonCategory In [Enum].GetValues(GetType(modToolButtons.ToolbarButtonCategory))
                For Each type In types
                    Dim template = modToolButtons.GetTemplate(type)
                    If (template.Category = category And (WebLic.IsWebLicProduct Or (Not template.WebLicenseOnly))) Then
                        Dim beforeMenu = New ToolStripMenuItem(template.ContextMenuName, template.ContextMenuImage) With {.Name = type.ToString}
                        WireUpTSI(beforeMenu)
                        AddHandler beforeMenu.Click,
                            Sub() onInsert(type, insertBeforePosition)
                        InsertBefore.Categories(category).DropDownItems.Add(beforeMenu)

                        Dim afterMenu = New ToolStripMenuItem(template.ContextMenuName, template.ContextMenuImage) With {.Name = type.ToString}
                        WireUpTSI(afterMenu)
                        AddHandler afterMenu.Click,
                            Sub() onInsert(type, insertAfterPosition)
                        InsertAfter.Categories(template.Category).DropDownItems.Add(afterMenu)
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Items for types already on the toolbar are disabled. Separators never enter
        ''' buttonsByType, so they stay enabled. Find(...)(0) depends on the constructor having made
        ''' these items under the same license test.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As ComponentModel.CancelEventArgs)
            sourceTool = SourceControl
            Dim toolbar = GetToolbar()

            For Each type As modToolButtons.ToolbarButtonType In [Enum].GetValues(GetType(modToolButtons.ToolbarButtonType))
                Dim template = modToolButtons.GetTemplate(type)
                If (WebLic.IsWebLicProduct Or (Not template.WebLicenseOnly)) Then
                    Dim enabled = Not toolbar.buttonsByType.ContainsKey(type)
                    InsertBefore.Categories(template.Category).DropDownItems.Find(type.ToString, False)(0).Enabled = enabled
                    InsertAfter.Categories(template.Category).DropDownItems.Find(type.ToString, False)(0).Enabled = enabled
                End If
            Next

            MyBase.OnOpening(e)
        End Sub

        ''' <summary>
        ''' With toolList [A, B, C] and B right-clicked (index 1), Before inserts at 1, giving [A,
        ''' X, B, C], and After inserts at 2, giving [A, B, X, C]. Beginning and End ignore the
        ''' source index.
        ''' </summary>
        Private Sub onInsert(toolTypeToInsert As modToolButtons.ToolbarButtonType, position As InsertPosition)
            Dim toolbar = GetToolbar()
            Dim sourceIndex As Integer = toolbar.toolList.IndexOf(sourceTool)
            Dim newIndex As Integer = -1

            Select Case position
                Case InsertPosition.Beginning
                    newIndex = 0
                Case InsertPosition.Before
                    newIndex = sourceIndex
                Case InsertPosition.After
                    newIndex = sourceIndex + 1
                Case InsertPosition.[End]
                    newIndex = toolbar.ButtonCount
            End Select

            toolbar.AddTool(newIndex, toolTypeToInsert, False)
            toolbar.Arrange()
        End Sub
        ''' <summary>
        ''' Walks up the parent chain, so this works from a tool, from a control inside a button
        ''' group, or from the toolbar itself.
        ''' </summary>
        Protected Function GetToolbar() As LeftToolbar
            Dim test = sourceTool
            While Not (TypeOf test Is LeftToolbar)
                test = test.Parent
            End While

            Return CType(test, LeftToolbar)
        End Function

    End Class
    ''' <summary>
    ''' Menu attached to each tool: its inserts are relative to the clicked tool, and it adds a
    ''' Delete item.
    ''' </summary>
    Public Class ToolContextMenu : Inherits AbstractToolbarContextMenu
        Property Delete As ToolStripMenuItem

        Sub New()
            MyBase.New(GetMsg(2074), InsertPosition.Before, GetMsg(2075), InsertPosition.After)

            Delete = New ToolStripMenuItem(GetMsg(2076))
            WireUpTSI(Delete)
            AddHandler Delete.Click, AddressOf onDelete
            Items.Add(Delete)
        End Sub

        ''' <summary>
        ''' Removal only updates the lists; Arrange then drops the control from the table and
        ''' disposes it.
        ''' </summary>
        Private Sub onDelete(sender As Object, args As EventArgs)
            Dim toolbar = GetToolbar()
            toolbar.RemoveTool(sourceTool)
            toolbar.Arrange()
        End Sub
    End Class

End Class
End Namespace
