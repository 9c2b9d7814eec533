Imports System.ComponentModel

Public Class frmBibliographyEntryDetail

    ' Presents a dialog to the user that allows editing of BibliographyEntry objects.

    Private _sourceDetail As BibliographyEntry
    ''' <summary>
    ''' The clone receives every edit. The source is written only through UpdateFromClone on OK, so
    ''' Cancel leaves it untouched.
    ''' </summary>
    Private _workingDetail As BibliographyEntry
    Private _authorsBindingSource As New BindingSource
    ''' <summary>
    ''' True while Load builds bindings and tabs, so the format change handler ignores the selection
    ''' that the binding sets.
    ''' </summary>
    Private _initializing As Boolean = False
    ''' <summary>
    ''' Shown only while the container count is below MaxAllowedContainers; selecting it creates a
    ''' container.
    ''' </summary>
    Private _addContainerTabPage As TabPage
    ''' <summary>
    ''' Index of the tab being left, set in Deselecting and read in Selecting; -1 until the first
    ''' switch.
    ''' </summary>
    Private _lastSelectedTabPageIndex As Integer = -1

    ''' <summary>
    ''' Prevents re-entrancy when adding tabs.
    ''' </summary>
    ''' <remarks></remarks>
    Private _addingTab As Boolean = False
    Private _supportedFormats As Dictionary(Of BibliographyEntry.BibliographyFormatType, BibliographyFormatConfiguration) = Nothing

    ''' <summary>
    ''' A special name for the tab that adds a tab if users tab into the tab control.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ADD_CONTAINER_TAB_NAME As String = "__ADD_CONTAINER_TAB__"

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="detail">Instance to edit.  Use a clone of the working entry so that you can revert back 
    ''' its current state if canceled.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal detail As BibliographyEntry, ByVal configs As Dictionary(Of BibliographyEntry.BibliographyFormatType, BibliographyFormatConfiguration))
        InitializeComponent()
        LoadDesignerText()
        SetAuthorControlsVisibility()

        ' Only top-level controls and group box children are hooked here. Detail controls on tabs
        ' are hooked in AddTab.
        ConnectReadOnEntryHandler(Me.Controls, False)

        'Check params
        If configs Is Nothing OrElse configs.Count = 0 Then
            ' The configurations are checked before the entry; both checks throw
            ' ArgumentException.
            Throw New ArgumentException("At least one configuration object is required to instantiate this dialog.", "configs")
        Else
            Me._supportedFormats = configs
        End If
        ' The combo holds only configured formats and must be filled before the FormatType binding
        ' is added in Load.
        Me.LoadTypeComboBoxSelections(Me._supportedFormats.Keys.ToList)

        If (detail Is Nothing) Then
            Throw New ArgumentException("The detail object cannot be null.")
        End If

        ' Instantiate a fake tabpage that will serve as a tab that allows users
        ' to add new contianers.
        Me._addContainerTabPage = New TabPage
        ' SelectedIndexChanged recognises the add page by this name, ignoring case.
        Me._addContainerTabPage.Name = ADD_CONTAINER_TAB_NAME
        Me._addContainerTabPage.Text = "+"
        Me._addContainerTabPage.ToolTipText = "Click to Add Container"

        'We will use custom draw for the tab control
        Me._resourceTabControl.DrawMode = TabDrawMode.OwnerDrawFixed

        ' Run once so Add starts disabled while the name boxes are empty. It reads only controls,
        ' so it can run before the entry is set.
        Me.HandleAuthorAddButtonEnable(Me, EventArgs.Empty)

        Me._sourceDetail = detail
        Me._workingDetail = Me._sourceDetail.Clone

        ' Check type of detail object passed in and set max containers accordingly.
        If configs.ContainsKey(_workingDetail.FormatType) Then
            ' For a format with no configuration, the clone keeps its own MaxAllowedContainers.
            Me._workingDetail.MaxAllowedContainers = Me._supportedFormats(_workingDetail.FormatType).MaxContainers
        End If

    End Sub

    ''' <summary>
    ''' Sets the text for fields in the designer window.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(10576)
        Me._okButton.Text = GetMsg(10577)
        Me._cancelButton.Text = GetMsg(10578)
        Me._helpButton.Text = GetMsg(10579)
        Me._formatLabel.Text = GetMsg(10580)
        Me._includeInBibliographyCheckBox.Text = GetMsg(10581)
        Me._authorDataGroupBox.Text = GetMsg(10582)
        Me._authorFirstNameLabel.Text = GetMsg(10583)
        Me._authorInitialLabel.Text = GetMsg(10584)
        Me._authorLastNameLabel.Text = GetMsg(10585)
        Me._authorSuffixLabel.Text = GetMsg(10586)
        Me._addAuthorButton.Text = GetMsg(10587)
        Me._removeAuthorButton.Text = GetMsg(10588)
        Me._authorsLabel.Text = GetMsg(10589)
        Me._useEtAlForMultipleAuthorsCheckBox.Text = GetMsg(10590)
        Me._authorsAreGroupsCheckBox.Text = GetMsg(10642)
        Me._authorGroupNameLabel.Text = GetMsg(10644)

        'Set tooltips on the form.
        Me._formToolTip.SetToolTip(Me._addAuthorButton, GetMsg(10569))
        Me._formToolTip.SetToolTip(Me._removeAuthorButton, GetMsg(10570))
        Me._formToolTip.SetToolTip(Me._okButton, GetMsg(10571))
        Me._formToolTip.SetToolTip(Me._cancelButton, GetMsg(10572))
        Me._formToolTip.SetToolTip(Me._helpButton, GetMsg(10573))

        InjectBoundsIntoWinForm(Me)
    End Sub

#Region " Form Event Handlers "

    ''' <summary>
    ''' Handles first presentation of the form.
    ''' </summary>
    ''' <param name="sender">The form.</param>
    ''' <param name="e">Unused EventArgs.</param>
    ''' <remarks></remarks>
    Private Sub frmBibliographyEntryDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me._initializing = True
        ' Bindings must come first, because AddTab looks up the format combo's selected item,
        ' which only the FormatType binding sets. The entry's FormatType must be a key of the
        ' configurations, or that dictionary lookup throws.
        Me.SetDataBindings()

        'First iterate over containers in the BibliographyEntry, creating a tab for each and adding a tab detail control
        For idx As Integer = 0 To Me._workingDetail.Containers.Count - 1
            ' ContainerNumber is zero-based, so container 0 is shown with the word for 1.
            Dim tabName As String = "Container " & Me.ConvertIntegerToString(Me._workingDetail.Containers(idx).ContainerNumber + 1)
            AddTab(tabName, Me._workingDetail.Containers(idx))
        Next

        'Set focus to first detail control
        If Me._resourceTabControl.TabPages.Count > 0 Then
            Me._resourceTabControl.SelectedIndex = 0
        End If

        Me._initializing = False

    End Sub

    ''' <summary>
    ''' Handles an OK click from the user.
    ''' </summary>
    ''' <param name="sender">OK Button.</param>
    ''' <param name="e">Unused EventArgs.</param>
    ''' <remarks></remarks>
    Private Sub _okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _okButton.Click
        If Not Me.ValidateFormData Then
            Exit Sub
        End If

        'Only update the source from the working object if the user has entered something in the working object.
        'Otherwise, lost are erased, causing errors with ordering.
        Me._workingDetail.CleanData()
        If Not Me._workingDetail.IsBlankRecord Then
            Me._sourceDetail.UpdateFromClone(Me._workingDetail)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Cancels out of the form.
    ''' </summary>
    ''' <param name="sender">The Cancel button.</param>
    ''' <param name="e">Unused EventArgs.</param>
    ''' <remarks></remarks>
    Private Sub _cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Alert the user of pending changes.
    ''' </summary>
    ''' <param name="sender">The form.</param>
    ''' <param name="e">Event args.</param>
    ''' <remarks></remarks>
    Private Sub frmBibliographyEntryDetail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.None Then
            'Closing through the dialog's own buttons needs no data loss check
            Exit Sub
        End If
        ' Commits pending edits and bindings so the last typed value takes part in the comparison
        ' below.
        Me.Validate()
        Me.ValidateChildren()
        If Not Me._sourceDetail.Equals(Me._workingDetail) Then
            Dim result As Integer = DALNELIOBox(GetMsg(10574), String.Empty, MB_YESNO, MB_ICONQUESTION, False, 0)
            If result = vbYes Then
                ' The OK handler validates and copies to the source. The close is cancelled
                ' when validation fails.
                Me._okButton_Click(Me, EventArgs.Empty)
                If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        ' Detaches the spoken-text handlers added in the constructor and in AddTab.
        ConnectReadOnEntryHandler(Me.Controls, True)
        For Each tp As TabPage In Me._resourceTabControl.TabPages
            ConnectReadOnEntryHandler(tp.Controls, True)
        Next
    End Sub

#End Region

    Private Sub _helpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _helpButton.Click
        HelpTopic("dboxes/tools_menu/db_bibliography_tool_dialog")
    End Sub

    ''' <summary>
    ''' Adds the author to the list of authors and clears the edit controls.
    ''' </summary>
    ''' <param name="sender">The Add Author button.</param>
    ''' <param name="e">Unused EventArgs.</param>
    ''' <remarks></remarks>
    Private Sub _addAuthorButton_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
    Handles _addAuthorButton.Click
        ' First update the data source.
        Dim isGroup As Boolean = Me._authorsAreGroupsCheckBox.Checked
        ' A group name is stored in the last-name slot. The hidden person fields are passed as
        ' they stand.
        Dim lastName As String = If(isGroup, Me._authorGroupNameTextBox.Text, Me._authorLastNameTextBox.Text)
        Me._workingDetail.AddAuthor(Me._authorFirstNameTextBox.Text, _
                                    Me._authorMiddleInitialTextBox.Text, _
                                    lastName, Me._authorSuffixTextBox.Text, _
                                    Me._isEditorCheckBox.Checked)

        ' Update the UI.
        Me._authorsBindingSource.ResetBindings(False)
        ' After a person is added the group box is cleared to unchecked. After a group is added it
        ' stays checked, so the next group can be typed at once.
        Me.ClearAuthorTextEntryControls(Not isGroup)
        If isGroup Then
            Me._authorGroupNameTextBox.Focus()
        Else
            'Set focus to next control
            Me._authorFirstNameTextBox.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected author in the list of authors.
    ''' </summary>
    ''' <param name="sender">The remove author button.</param>
    ''' <param name="e">Unused event args.</param>
    ''' <remarks></remarks>
    Private Sub _removeAuthorButton_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
    Handles _removeAuthorButton.Click
        ' Get the name of the author.
        Dim currentAuthor = DirectCast(Me._authorsCollectionComboBox.SelectedItem, BibliographyAuthorData)
        If currentAuthor Is Nothing Then
            Exit Sub
        End If

        ' Removal is keyed on the display text, not the selected object.
        Me._workingDetail.RemoveAuthor(currentAuthor.Display)
        Me._authorsBindingSource.ResetBindings(False)
    End Sub

#Region " TabPage Event Handlers "

    ''' <summary>
    ''' Handles the redraw of the tab control.  Allows us to color the tabs and sizes the font bigger on the selected tab.
    ''' </summary>
    ''' <param name="sender">The resource tab control.</param>
    ''' <param name="e">DrawItem EventArgs object.  Contains the tabpage, brush, font, etc.</param>
    ''' <remarks></remarks>
    Private Sub _resourceTabControl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles _resourceTabControl.DrawItem
        'Code borrowed from MSDN ColorTabs VB example code
        Dim g As Graphics = e.Graphics
        Dim dBrush As Brush
        Dim p As TabPage = Me._resourceTabControl.TabPages(e.Index)
        Dim tabRect As Rectangle = Me._resourceTabControl.GetTabRect(e.Index)
        Dim itemFont As Font = Nothing

        ' This compares the whole state, so only a state that is exactly Selected is drawn as the
        ' selected tab.
        If e.State = DrawItemState.Selected Then
            dBrush = New SolidBrush(Color.Black)
            g.FillRectangle(Brushes.White, e.Bounds)
            Dim borderPen As New Pen(Brushes.DarkGray, 2)
            g.DrawRectangle(borderPen, tabRect.X + 1, tabRect.Y + 1, tabRect.Width - 1, tabRect.Height - 1)
            borderPen.Dispose()
            itemFont = New Font(e.Font.FontFamily, 9, FontStyle.Bold, GraphicsUnit.Pixel)
        Else

            'Font Size Boost
            Dim lFontSize As Integer = 9
            Dim lFontStyle As FontStyle = FontStyle.Regular

            'Set Font to bold and a special color if this is the AddContainer tab.
            If p.Equals(Me._addContainerTabPage) Then
                dBrush = New SolidBrush(Color.DarkGray)
                ' The add page's "+" is drawn at 14 px bold in gray; other tabs use 9 px.
                lFontSize = 14
                lFontStyle = FontStyle.Bold
            Else
                dBrush = New SolidBrush(e.ForeColor)
            End If
            itemFont = New Font(e.Font.FontFamily, lFontSize, lFontStyle, GraphicsUnit.Pixel)

        End If

        'Set up string format 
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        'Draw text
        g.DrawString(Me._resourceTabControl.TabPages(e.Index).Text, itemFont, dBrush, tabRect, sf)
        itemFont.Dispose()
        dBrush.Dispose()

        'Dispose of string format
        sf.Dispose()

    End Sub

#End Region  'TabPage event handlers

#Region " Format ComboBox Event Handlers "

    ''' <summary>
    ''' Handles checking the format type and changing the display format as necessary.
    ''' </summary>
    ''' <param name="sender">Format Combobox.</param>
    ''' <param name="e">Unused EventArgs.</param>
    ''' <remarks></remarks>
    Private Sub _formatComboBox_SelectedIndexChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
    Handles _formatComboBox.SelectedIndexChanged
        If Me._initializing Then
            Exit Sub
        End If

        ' Handle tab content.
        For Each p As TabPage In Me._resourceTabControl.TabPages
            For Each c As Control In p.Controls
                Dim detailControl As BibliographyResourceDetailControl = CType(c, BibliographyResourceDetailControl)
                If detailControl Is Nothing Then
                    ' Don't need to update.
                    Continue For
                End If
                ' Each tab's resource format list is reloaded from the newly chosen format's
                ' configuration.
                detailControl.LoadSupportedResourceFormats(Me._supportedFormats(CType(Me._formatComboBox.SelectedItem, BibliographyEntry.BibliographyFormatType)).ResourceFormats)
            Next
        Next

        ' Handle tab control tabs.
        Me._workingDetail.MaxAllowedContainers = Me._supportedFormats(CType(Me._formatComboBox.SelectedItem, BibliographyEntry.BibliographyFormatType)).MaxContainers
        ' Shows or hides the add page depending on the container count against the new format's
        ' maximum.
        Dim containerCount As Integer = Me._resourceTabControl.TabPages.Count
        If Me._resourceTabControl.TabPages.Contains(Me._addContainerTabPage) Then
            containerCount -= 1
        End If
        If containerCount < Me._workingDetail.MaxAllowedContainers Then
            'Add the "Add....+" tabpage so user can add a new container
            If Not Me._resourceTabControl.TabPages.Contains(Me._addContainerTabPage) Then
                Me._resourceTabControl.TabPages.Add(Me._addContainerTabPage)
            End If
        ElseIf containerCount >= Me._workingDetail.MaxAllowedContainers Then
            'Remove the "Add....+" tabpage so that no more may be added
            Me._resourceTabControl.TabPages.Remove(Me._addContainerTabPage)
            'If there are any existing tabs, over the current maximum, notify user that they will be deleted by another deliberate action.
            If Me._resourceTabControl.TabPages.Count > Me._workingDetail.MaxAllowedContainers Then
                ' Containers over the new maximum are kept here; only a warning is shown.
                DALNELIOBox(GetMsg(10632), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0)
            End If

        End If

        ' Handle tab content.
        For Each p As TabPage In Me._resourceTabControl.TabPages
            For Each c As BibliographyResourceDetailControl In p.Controls
                If TypeOf (c) Is BibliographyResourceDetailControl Then
                    c.BibliographyFormatChanged(CType(Me._formatComboBox.SelectedItem, BibliographyEntry.BibliographyFormatType))
                End If
            Next
        Next
        'Set focus to next control
        Me._authorFirstNameTextBox.Focus()
        Me._formatComboBox.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Handles presentation of the author and editor data.
    ''' </summary>
    ''' <param name="sender">Author's Group Checkbox (CheckBox).</param>
    ''' <param name="e">Unused System.EventArgs object.</param>
    ''' <remarks></remarks>
    Private Sub _authorIsGroupCheckBox_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _authorsAreGroupsCheckBox.CheckStateChanged
        'Swap visibility of Last/First name with Group Name             
        Me.SetAuthorControlsVisibility()
        ' False keeps the check state that just changed; clearing it here would flip it straight
        ' back. Any name typed in either mode is discarded on a toggle.
        Me.ClearAuthorTextEntryControls(False)
        If Me._authorsAreGroupsCheckBox.Checked Then
            Me._authorGroupNameTextBox.Focus()
        Else
            'Set focus to next control
            Me._authorFirstNameTextBox.Focus()
        End If

    End Sub

#Region " TabControl Event Handlers "

    ''' <summary>
    ''' For its special tab, launched another new BibliographyResourceContainer and adds the tab for it.  Otherwise renames a tab.
    ''' </summary>
    ''' <param name="sender">TabControl object.</param>
    ''' <param name="e">EventArgs object.</param>
    ''' <remarks></remarks>
    Private Sub _resourceTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _resourceTabControl.SelectedIndexChanged
        'Prevent reentrancy
        If _addingTab Then
            ' AddTab's own selection changes must not create another container.
            Exit Sub
        End If
        'Determine if the "add_container_tabpage was selected
        If Me._resourceTabControl.SelectedTab.Name.Equals(Me.ADD_CONTAINER_TAB_NAME, StringComparison.OrdinalIgnoreCase) Then
            ' Remove the add container tab.
            Me._resourceTabControl.TabPages.Remove(Me._addContainerTabPage)

            ' Add a new container to the detail object and to the tab control.
            Me._workingDetail.Containers.Add(New BibliographyResourceContainer With {.ContainerNumber = CType(Me._workingDetail.Containers.Count, Int16)})
            ' The label uses the count after the add. With two existing containers the new tab
            ' reads the word for 3.
            AddTab(String.Format("{0} {1}", GetMsg(10600), Me.ConvertIntegerToString(Me._workingDetail.Containers.Count)), Me._workingDetail.Containers(Me._workingDetail.Containers.Count - 1))

        Else
            'Rename the tab
            Dim p As TabPage = Me._resourceTabControl.SelectedTab
            ' Reads the selected tab's label aloud.
            SpeakButton(p.Text)
        End If

    End Sub

    ''' <summary>
    ''' Cancels the selecting event if user if current tab fails validation. 
    ''' </summary>
    ''' <param name="sender">TabControl object.</param>
    ''' <param name="e">TabControlCancelEventArgs object.</param>
    ''' <remarks></remarks>
    Private Sub _resourceTabControl_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles _resourceTabControl.Selecting
        'Make sure we do not prevent adding the new tab
        If _addingTab OrElse _lastSelectedTabPageIndex = -1 Then
            ' Nothing is validated while AddTab changes the selection, or before any tab has been
            ' left (index still -1).
            Exit Sub
        End If

        Dim p As TabPage = Me._resourceTabControl.TabPages(_lastSelectedTabPageIndex)
        If p Is Nothing Then
            Exit Sub
        End If
        'Validate current tab when switching away from it
        For Each c As Control In p.Controls
            Dim detailControl As BibliographyResourceDetailControl = CType(c, BibliographyResourceDetailControl)
            If detailControl Is Nothing Then
                ' Don't need to validate.
                Continue For
            End If
            ' Each page holds one detail control, so the first one that validates lets the switch
            ' go ahead.
            If detailControl.ValidateFormData Then
                Exit Sub
            End If
        Next
        'If we have not exited, for any reason we failed validation, so cancel the selection event. 
        e.Cancel = True
    End Sub

    Private Sub _resourceTabControl_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles _resourceTabControl.Deselecting
        ' Deselecting fires before Selecting, so this records the page being left, which the
        ' Selecting handler then validates.
        _lastSelectedTabPageIndex = e.TabPageIndex
    End Sub
#End Region

    Private Sub HandleAuthorAddButtonEnable(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles _authorFirstNameTextBox.TextChanged, _authorLastNameTextBox.TextChanged, _authorGroupNameTextBox.TextChanged
        ' Enabled when the first or last name has non-blank text, or when groups are checked and
        ' the group name is non-blank. Whitespace-only text counts as empty. This is not wired to
        ' the group check box itself; toggling that clears the text boxes, and those clears re-run
        ' this.
        Me._addAuthorButton.Enabled = Not(String.IsNullOrEmpty(Me._authorFirstNameTextBox.Text.Trim) AndAlso String.IsNullOrEmpty(Me._authorLastNameTextBox.Text.Trim)) OrElse _
            (Me._authorsAreGroupsCheckBox.Checked AndAlso _
             Not String.IsNullOrEmpty(Me._authorGroupNameTextBox.Text.Trim()))
    End Sub

    ''' <summary>
    ''' Recusively adds or removes TTS read on enter handler from a controls collection.
    ''' </summary>
    ''' <param name="controlCollection">The controls to recusrively evaluate and modify.</param>
    ''' <param name="disconnect">Flag, true = remove handler , false = add handler.</param>
    ''' <remarks></remarks>
    Private Sub ConnectReadOnEntryHandler(ByRef controlCollection As Control.ControlCollection, Optional ByVal disconnect As Boolean = False)
        For Each ctrl As Control In controlCollection

            ' Recursion goes into group boxes only; a group box also gets the handler itself.
            If TypeOf ctrl Is GroupBox Then
                ConnectReadOnEntryHandler(ctrl.Controls, disconnect)
            End If

            'Speak Button/GroupBox/CheckBox/TabControl text on entry.
            If (TypeOf ctrl Is Button _
            OrElse TypeOf ctrl Is GroupBox _
            OrElse TypeOf ctrl Is CheckBox) _
            OrElse TypeOf ctrl Is TabControl Then
                If disconnect Then
                    RemoveHandler ctrl.Enter, AddressOf ReadControlOnEntry
                Else
                    AddHandler ctrl.Enter, AddressOf ReadControlOnEntry
                End If
            End If

        Next
    End Sub

    Private Sub ReadControlOnEntry(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim enteredControl As Control = CType(sender, Control)
        If enteredControl Is Nothing Then
            Exit Sub
        End If

        Dim spokenText As String
        If TypeOf enteredControl Is TabControl Then
            'Handle TTS access on tabs.
            Dim tc As TabControl = CType(enteredControl, TabControl)
            If tc.SelectedTab Is Nothing Then Exit Sub
            ' For a tab control, the selected page's label is spoken rather than the control's own
            ' text.
            With tc.SelectedTab
                spokenText = .Text
                SpeakButton(spokenText)
                .Text = spokenText
            End With
        Else
            'Handle non-tab controls.
            With enteredControl
                spokenText = .Text
                SpeakButton(spokenText)
                .Text = spokenText
            End With
        End If
    End Sub

    ''' <summary>
    ''' Hides/shows author controls based on whether or not authors are a group.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAuthorControlsVisibility()
        'Swap visibility of Last/First name with Group Name             
        Dim isAuthorGroup As Boolean = (Me._authorsAreGroupsCheckBox.CheckState = CheckState.Checked)
        Me._authorFirstNameLabel.Visible = Not isAuthorGroup
        Me._authorMiddleInitialTextBox.Visible = Not isAuthorGroup
        Me._authorInitialLabel.Visible = Not isAuthorGroup
        Me._authorLastNameTextBox.Visible = Not isAuthorGroup
        Me._authorLastNameLabel.Visible = Not isAuthorGroup
        Me._authorFirstNameTextBox.Visible = Not isAuthorGroup
        Me._authorSuffixTextBox.Visible = Not isAuthorGroup
        Me._authorSuffixLabel.Visible = Not isAuthorGroup
        Me._isEditorCheckBox.Visible = Not isAuthorGroup

        ' The group name box sits over the first name box, so only one set is visible at a time.
        Me._authorGroupNameTextBox.Visible = isAuthorGroup
        Me._authorGroupNameLabel.Visible = isAuthorGroup
    End Sub

    ''' <summary>
    ''' Adds a new tab and tab content to the tab control.
    ''' </summary>
    ''' <param name="tabName">The name of the new tab.</param>
    ''' <param name="detail">The detail object serving as the datasource for this container.</param>
    ''' <remarks></remarks>
    Private Sub AddTab(ByVal tabName As String, ByRef detail As BibliographyResourceContainer)
        'Prevent reentrancy
        Me._addingTab = True
        'Remove "Add Container tab while adding new container
        Me._resourceTabControl.TabPages.Remove(Me._addContainerTabPage)

        'Create a TabPage for the new container
        Dim tp As New TabPage()
        ' The name joins the trimmed label with the page count at insertion. For example,
        ' "Container 10" added to nine pages gives "_Container 109".
        tp.Name = "_" & tabName.Trim & Me._resourceTabControl.TabPages.Count
        tp.Text = tabName

        'Create a Bibliography Resource Detail Control for the new container, and load it.

        ' Create a detail control and add the detail object as the data source.
        Dim rdc As New BibliographyResourceDetailControl()
        'Add HandlerS to the new control
        ConnectReadOnEntryHandler(rdc.Controls, False)
        ' The data source is set before the format calls, which act on the bound container.
        rdc.ControlDataSource = detail
        rdc.LoadSupportedResourceFormats(Me._supportedFormats(CType(Me._formatComboBox.SelectedItem, BibliographyEntry.BibliographyFormatType)).ResourceFormats)
        ' Publisher location visibility follows the working entry, not the container.
        rdc.SetPublisherLocationPanelVisibleBinding(New Binding("Visible", Me._workingDetail, "ShowPublisherLocation"))
        rdc.BibliographyFormatChanged(CType(Me._formatComboBox.SelectedItem, BibliographyEntry.BibliographyFormatType))
        rdc.Name = "_rdc" & tp.Name
        'Add the detail control to the new container
        tp.Controls.Add(rdc)

        'Add the container to the tabcontrol
        Me._resourceTabControl.TabPages.Add(tp)
        ' Selecting the new page raises the selection events, and _addingTab tells those handlers
        ' to skip their work.
        Me._resourceTabControl.SelectedTab = tp
        ' The add page was removed above, so this count is containers only. For example, with a
        ' maximum of 3 and two containers the add page comes back; with a third it does not.
        If Me._resourceTabControl.TabPages.Count < Me._workingDetail.MaxAllowedContainers Then
            'Insure that the "add container" tabpage actually exists on the tabcontrol
            Me._resourceTabControl.TabPages.Add(Me._addContainerTabPage)
        End If
        Me._addingTab = False

    End Sub

    ''' <summary>
    ''' Validates all changed fields, author, info tab, and each container.
    ''' </summary>
    ''' <returns>Returns true if all fields are validated.</returns>
    ''' <remarks>
    ''' Explanation of validation:
    ''' Individual field-by-field validation happens when each textbox loses focus.  If something cannot be validated now, a
    ''' dialog-alert is shown and the focus is reverted back to that control.
    ''' Once the dialog's OK button is clicked, we perform a final validation of all fields.
    ''' Lastly, we check for the sufficient date in the entry.  "Date" is actually quickly validated.  
    ''' </remarks>
    Private Function ValidateFormData() As Boolean
        ' Validation also commits any author still typed in the entry boxes, as if Add had been
        ' clicked.
        If Me._addAuthorButton.Enabled Then
            Me._addAuthorButton_Click(Me, EventArgs.Empty)
        End If

        'Iterate through all containers
        For Each p As TabPage In Me._resourceTabControl.TabPages
            For Each c As Control In p.Controls
                Dim detailControl As BibliographyResourceDetailControl = CType(c, BibliographyResourceDetailControl)
                If detailControl Is Nothing Then
                    ' Don't need to validate.
                    Continue For
                End If
                If Not detailControl.ValidateFormData Then
                    Return False
                End If
            Next
        Next
        'Check that either there is no data in the object or there is at least one date present amoung the containers
        If Me._workingDetail.Authors.Count > 0 AndAlso _
           String.IsNullOrEmpty(Me._workingDetail.Containers(0).ResourceTitle) AndAlso _
           String.IsNullOrEmpty(Me._workingDetail.Containers(0).PublicationDate) Then
            DALNELIOBox(GetMsg(10575), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds the string representation for each allowed data type to the selection combobox.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadTypeComboBoxSelections(ByVal supportedFormats As List(Of BibliographyEntry.BibliographyFormatType))
        ' Removes the designer's placeholder items.
        Me._formatComboBox.Items.Clear()
        ' Items follow the order of Enum.GetValues, not the order of the dictionary.
        For Each formatTypeValue As BibliographyEntry.BibliographyFormatType In System.Enum.GetValues(GetType(BibliographyEntry.BibliographyFormatType))
            If supportedFormats.Contains(formatTypeValue) Then
                Me._formatComboBox.Items.Add(formatTypeValue)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Clears all the author edit controls.
    ''' </summary>
    ''' <param name="clearGroupCheckBox">Whether or not to alter the Group Check box.  
    ''' (We generaly will not unless we are ADDING a group.  If we are re-incerinating the 
    ''' natural control NOT adding a group (i.e. adding individual authors), we will not
    ''' clear this.)</param>
    ''' <remarks></remarks>
    Private Sub ClearAuthorTextEntryControls(Optional ByVal clearGroupCheckBox As Boolean = True)
        Me._authorFirstNameTextBox.Clear()
        Me._authorMiddleInitialTextBox.Clear()
        Me._authorLastNameTextBox.Clear()
        Me._authorSuffixTextBox.Clear()

        Me._authorGroupNameTextBox.Clear()

        Me._isEditorCheckBox.Checked = False
        If clearGroupCheckBox Then
            Me._authorsAreGroupsCheckBox.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the various data bindings between the Detail object and the controls on the form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataBindings()

        ' Needs the combo already filled with format values, which the constructor does.
        Me._formatComboBox.DataBindings.Add(New Binding("SelectedItem", Me._workingDetail, "FormatType"))

        'Add an author item to the list of authors.
        Me._authorsCollectionComboBox.DisplayMember = "Display"
        Me._authorsCollectionComboBox.ValueMember = "Display"

        'Attach the authors binding to the source.
        Me._authorsBindingSource.DataSource = Me._workingDetail.AuthorsAndEditors
        Me._authorsCollectionComboBox.DataSource = Me._authorsBindingSource

        Me._useEtAlForMultipleAuthorsCheckBox.DataBindings.Add(New Binding("Checked", Me._workingDetail, "UseEtAlForMultipleAuthors"))

        Me._includeInBibliographyCheckBox.DataBindings.Add(New Binding("Checked", Me._workingDetail, "IncludeEntryInBibliographyGeneration"))
        Me._authorsAreGroupsCheckBox.DataBindings.Add(New Binding("Checked", Me._workingDetail, "AuthorsAreGroups"))
        ' The entry decides when the group option may be changed.
        Me._authorsAreGroupsCheckBox.DataBindings.Add(New Binding("Enabled", Me._workingDetail, "EnableAuthorsAreGroupsOption"))

        Me._removeAuthorButton.DataBindings.Add(New Binding("Enabled", Me._workingDetail, "EnableRemoveAuthor"))

        Me._useEtAlForMultipleAuthorsCheckBox.DataBindings.Add(New Binding("Visible", Me._workingDetail, "ShowEtAlOption"))
        Me._useEtAlForMultipleAuthorsCheckBox.DataBindings.Add(New Binding("Enabled", Me._workingDetail, "EnableUseEtAlOption"))

    End Sub

    ''' <summary>
    ''' Returns an integer as a string properly capitalized for the current locale.
    ''' </summary>
    ''' <param name="source">Number to convert.</param>
    ''' <returns>A string version of the integer.</returns>
    ''' <remarks></remarks>
    Private Function ConvertIntegerToString(ByVal source As Integer) As String
        ' 1 to 9 return a localized word; any other value, such as 0 or 10, returns its digits.
        Select Case source
            Case 1
                Return GetMsg(10591)
            Case 2
                Return GetMsg(10592)
            Case 3
                Return GetMsg(10593)
            Case 4
                Return GetMsg(10594)
            Case 5
                Return GetMsg(10595)
            Case 6
                Return GetMsg(10596)
            Case 7
                Return GetMsg(10597)
            Case 8
                Return GetMsg(10598)
            Case 9
                Return GetMsg(10599)
            Case Else
                Return source.ToString
        End Select
    End Function

End Class 'frmBibliographyEntryDetail class
