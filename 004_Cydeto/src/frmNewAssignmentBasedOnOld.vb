' Dialog for choosing an existing task as the base for a new assignment; the chosen task's ID is
' left in outputTaskID. The level, author, class and tag filters feed DoUpdate, which queries
' modKWS.KWSFindTasks and refills the grid, keeping each row's KWSTask in its Tag. Changing the
' level, author or class rebuilds the tag suggestions, and picking a suggestion appends it to the
' tags text box. authorInfo and classInfo line up with their combo boxes shifted by one, because
' item 0 of each combo is the catch-all entry. Most controls speak their text through the
' text-to-speech module when entered, hovered or used.
#Region " Imports and Namespace "


Imports KWSClasses

#End Region

Public Class frmNewAssignmentBasedOnOld
    ''' <summary>
    ''' Pairs an ID with a display name; used for the campus, the district and each author.
    ''' </summary>
    Public Structure IdName
        Public ID As Guid
        Public Name As String
    End Structure
    ''' <summary>
    ''' One class entry; teacherID is what the tag lookup uses when a class is chosen but no author.
    ''' </summary>
    Public Structure cInfo
        Public ID As Guid
        Public Name As String
        Public teacherID As Guid
    End Structure

    Public Structure indexedTask
        Public tId As Guid
        Public tName As String
        Public aId As Guid
        Public aName As String
        Public tags As String
        Public lastModified As Date
    End Structure

    ''' <summary>
    ''' Form size at the last resize pass; the resize handler measures its height and width deltas
    ''' from this.
    ''' </summary>
    Dim curSize As Size

    Dim campusInfo As IdName
    Dim districtInfo As IdName
    ''' <summary>
    ''' Entry i belongs to cbAuthor item i + 1, since item 0 of the combo is the catch-all line.
    ''' </summary>
    Dim authorInfo As List(Of IdName)
    ''' <summary>
    ''' Entry i belongs to cbClass item i + 1, for the same reason as authorInfo.
    ''' </summary>
    Dim classInfo As List(Of cInfo)
    Dim loginTeacherID As Guid
    Dim loginTeacherName As String
    Dim loginAuthorIndex As Integer

    ' return values....
    Public outputTaskID As Guid

    ''' <summary>
    ''' Turns the four filters into query arguments, runs the task search and fills the grid. A
    ''' catch-all choice leaves its Guid as Nothing, which for a Guid is Guid.Empty.
    ''' </summary>
    Private Sub DoUpdate()
        Dim cq_FindCampusID As Guid
        Dim cq_FindDistrictID As Guid
        Dim cq_FindAuthorID As Guid
        Dim cq_FindClassID As Guid
        Dim cq_Tags As New List(Of String)
        Dim indx As Integer
        Dim authorName As Integer
        Dim tgs() As String = Nothing

        ' find campusID valid only when district is set to all 
        If cbLevel.SelectedIndex = 0 Then
            cq_FindCampusID = campusInfo.ID
            cq_FindDistrictID = Nothing
        Else
            cq_FindDistrictID = districtInfo.ID
            cq_FindCampusID = Nothing
        End If

        ' find authorID  
        Dim cq_Author As String
        Dim tI_Author As IdName
        If cbAuthor.SelectedIndex = 0 Then
            cq_FindAuthorID = Nothing
        Else
            ' Shift past the catch-all item; for example, author combo index 3 reads
            ' authorInfo(2).
            indx = cbAuthor.SelectedIndex - 1
            tI_Author = authorInfo(indx)
            cq_FindAuthorID = tI_Author.ID
        End If

        ' find classID  
        If cbClass.SelectedIndex = 0 Then
            cq_FindClassID = Nothing
        Else
            indx = cbClass.SelectedIndex - 1
            cq_FindClassID = classInfo(indx).ID
        End If


        ' handle Tags, a string with multiple tags
        ' KWSPackageTagsFromString, defined in module, converts parameter string to 
        ' tag array return value

        If tbTags.Text <> "" Then

            ' The text is split into an array, and each tag is copied into cq_Tags; with an empty
            ' box or a null array the list stays empty.
            modKWS.KWSPackageTagsFromString(tbTags.Text, tgs)

            ' add to query TagList
            If tgs IsNot Nothing Then
                For Each cq_Author In tgs
                    cq_Tags.Add(cq_Author)
                Next
            End If
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Pointers are switched to waiting for the duration of the query and restored by
        ' ActivePointers after the grid is filled.
        WaitPointers()

        Dim tL() As KWSTask = modKWS.KWSFindTasks(cq_FindAuthorID, _
                                                  cq_FindClassID, _
                                                  cq_FindCampusID, _
                                                  cq_FindDistrictID, cq_Tags)


        ' Cleared first so that grid row r matches tL(r) in the loop below.
        DGVAssignmentList.Rows.Clear()

        If tL IsNot Nothing Then
            For r As Integer = 0 To tL.Length - 1
                DGVAssignmentList.Rows.Add()
                DGVAssignmentList.Rows(r).Cells(0).Value = tL(r).Title

                ' Linear search comparing the task's last-modified author ID string with each
                ' author's ID.ToString(). With no match the loop runs out with authorName equal to
                ' Count, so the check below leaves the author cell blank.
                For authorName = 0 To authorInfo.Count() - 1
                    Dim lstModAuth As String = tL(r).TaskHistory.LastModifiedAuthorID
                    With authorInfo.Item(authorName)
                        If lstModAuth = .ID.ToString() Then Exit For
                    End With

                Next
                If authorName < authorInfo.Count Then
                    DGVAssignmentList.Rows(r).Cells(1).Value = authorInfo.Item(authorName).Name
                End If
                DGVAssignmentList.Rows(r).Cells(2).Value = tL(r).TaskHistory.LastModifiedTime
                ' cmdOK_Click reads the TaskID back from this Tag.
                DGVAssignmentList.Rows(r).Tag = tL(r)

            Next
        End If

        ActivePointers()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ttsModule.SpeakButton(GetMsg(9934))
        DoUpdate()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Dim s As String

        ttsModule.SpeakButton(GetMsg(1012))
        ' Help topic path handed to HelpTopic.
        s = "dboxes/assignment_menu/db_assignment_from_existing"
        HelpTopic(s)
    End Sub

    ''' <summary>
    ''' Returns the task of the chosen row (DoUpdate keeps each row's KWSTask in its Tag); with no
    ''' row chosen the dialog stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ttsModule.SpeakButton(GetMsg(1010))
        If DGVAssignmentList.CurrentRow Is Nothing OrElse DGVAssignmentList.CurrentRow.Tag Is Nothing Then Exit Sub
        ' The stored task's TaskID is turned into a Guid for the caller.
        outputTaskID = New Guid(CType(DGVAssignmentList.CurrentRow.Tag, KWSTask).TaskID)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ttsModule.SpeakButton(GetMsg(1011))
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Clears the grid and both lists, loads the campus and district from the license and the
    ''' module, then fills the level list and runs a first search with the default filters.
    ''' </summary>
    Private Sub frmNewAssignmentBasedOnOld_Load(ByVal sender As Object, _
                                                ByVal e As System.EventArgs)

        Me.Size() = New System.Drawing.Size(652, 497)


        DGVAssignmentList.Rows.Clear()
        authorInfo.Clear()
        classInfo.Clear()

        campusInfo.ID = WebLic.GetWebLicCampusID()
        campusInfo.Name = modKWS.KWSCampusName

        districtInfo.ID = WebLic.GetWebLicDistrictID()
        districtInfo.Name = modKWS.KWSSiteName

        With cbLevel
            .Items.Clear()

            .Items.Add(modKWS.KWSCampusName)
            .Items.Add(modKWS.KWSSiteName)
            ' Setting the index raises the shared SelectedIndexChanged handler; that handler
            ' returns early unless the author and class combos also have a selection.
            .SelectedIndex = 0

        End With


        DoUpdate()

    End Sub

    ''' <summary>
    ''' Applies localized captions. Each combo must already hold at least one item, because item 0
    ''' is overwritten and not added.
    ''' </summary>
    Private Sub LoadDesignerText()

        Me.Text = GetMsg(9930)

        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        cmdHelp.Text = GetMsg(1002)

        ' datagridview columns

        DGVAssignmentList.Columns(0).HeaderText = GetMsg(9625)
        DGVAssignmentList.Columns(1).HeaderText = GetMsg(9931)
        DGVAssignmentList.Columns(2).HeaderText = GetMsg(9790)

        ' labels
        ' problem : colon is not universal solution for your language.....
        '           do not rely this below as it will not translate char " .. " or anything.
        lbLevel.Text = GetMsg(9932) & ":"
        lbAuthor.Text = GetMsg(9931) & ":"
        lbClass.Text = GetMsg(9624) & ":"
        lbTags.Text = GetMsg(9789) & ":"

        ' buttons
        cmdUpdate.Text = GetMsg(9933)

        ' combo box's first line
        cbTags.Items(0) = GetMsg(9937)
        cbClass.Items(0) = GetMsg(9937)
        cbAuthor.Items(0) = GetMsg(9937)
        cbLevel.Items(0) = GetMsg(9937)

        RepositionControls(Me)
    End Sub

    ''' <summary>
    ''' Spreads a size change across the controls. The grid takes the whole delta, each column an
    ''' equal share, and each of the four filter combos a third of the width delta. For example, dw
    ''' = 10 with three columns gives 3.33, which rounds to 3 when stored in an Integer width.
    ''' </summary>
    Private Sub frmNewAssignmentBasedOnOld_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dh As Integer
        Dim dw As Integer
        Dim i As Int16
        Dim col As DataGridViewColumn

        Dim spc As Integer

        dh = Size.Height - curSize.Height
        dw = Size.Width - curSize.Width

        ' Nothing moved since the last pass, so the layout is left alone.
        If dh = 0 And dw = 0 Then
            Exit Sub

        End If
        ' Gap between OK and Cancel. For example, a width of 652 gives (652 - 168) / 2 - 114 =
        ' 128.
        spc = (Size.Width - 168) / 2 - 114


        With DGVAssignmentList
            .Height += dh
            .Width += dw
        End With

        For i = 0 To DGVAssignmentList.Columns.Count - 1
            col = DGVAssignmentList.Columns(i)
            col.Width = col.Width + dw / DGVAssignmentList.Columns.Count
        Next

        ' groupbox
        gbFilter.Top = DGVAssignmentList.Bottom + 6
        gbFilter.Width += dw

        cbLevel.Width += dw / 3
        cbClass.Width += dw / 3

        ' The author label and combo follow the right edge of the widened level combo, keeping a
        ' fixed 49-pixel gap.
        lbAuthor.Left = cbLevel.Right + 49
        cbAuthor.Left = lbAuthor.Right + 6
        cbAuthor.Width += dw / 3

        lbTags.Left = lbAuthor.Left
        cbTags.Left = cbAuthor.Left
        cbTags.Width += dw / 3

        tbTags.Left = cbTags.Left
        tbTags.Width = cbTags.Width - 18

        ' main buttons
        cmdCancel.Left = cmdOK.Right + spc

        ' Remembered so the next pass applies only the new change.
        curSize = Me.Size

    End Sub

    ''' <summary>
    ''' Speaks the text of the cell just entered; empty cells, such as an unmatched author, are
    ''' skipped.
    ''' </summary>
    Private Sub DGVAssignmentList_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVAssignmentList.CellEnter
        If DGVAssignmentList.CurrentCell Is Nothing Then Exit Sub
        If DGVAssignmentList.CurrentCell.Value Is Nothing Then Exit Sub
        SpeakButton(DGVAssignmentList.CurrentCell.Value.ToString)
    End Sub

    Private Sub cbLevel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLevel.Enter
        With cbLevel
            SpeakButton(.Text)
        End With
    End Sub

    Private Sub cbAuthor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAuthor.Enter
        With cbAuthor
            SpeakButton(.Text)
        End With

    End Sub

    Private Sub cbClass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbClass.Enter
        With cbClass
            SpeakButton(.Text)
        End With

    End Sub

    Private Sub tbTags_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTags.Enter
        With tbTags
            SpeakButton(.Text)
        End With

    End Sub

    Private Sub cmdUpdate_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Enter
        SpeakButton(GetMsg(9934))
    End Sub

    Private Sub cmdOK_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Enter
        SpeakButton(GetMsg(1010))
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011))
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        SpeakButton(GetMsg(1012))
    End Sub

    ''' <summary>
    ''' The tags offered depend on the level, the author and the class, so a change to any of the
    ''' three lists them again.
    ''' </summary>
    Private Sub cbClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbClass.SelectedIndexChanged, cbAuthor.SelectedIndexChanged, cbLevel.SelectedIndexChanged
        Dim newArray As List(Of String)
        Dim cnt As Integer

        ' Speaks the new choice of whichever of the three combos raised the event.
        SpeakButton(CType(sender, ComboBox).Text)
        ' Until each of the three lists has a choice there is nothing to look the tags up by.
        If cbLevel.SelectedIndex < 0 Or cbAuthor.SelectedIndex < 0 Or cbClass.SelectedIndex < 0 Then Exit Sub

        newArray = New List(Of String)
        ' clear the tag combo box except for the blank
        ' needs to be a blank line for when a tag is ommitted.
        cbTags.Items.Clear()
        cbTags.Items.Add("")

        ' An author choice takes precedence over the class. For example, class index 2 with author
        ' index 0 uses classInfo(1).teacherID. With both set to catch-all, the level decides
        ' between the campus and the district.
        If cbClass.SelectedIndex = 0 Then
            If cbAuthor.SelectedIndex = 0 Then
                ' if all classes and author are selected, get all tags from campus or district.
                If cbLevel.SelectedIndex = 0 Then
                    newArray = modKWS.KWSFindTagsByCampus(campusInfo.ID, False, True)
                Else
                    newArray = modKWS.KWSFindTagsByDistrict(districtInfo.ID, False, True)
                End If
            Else
                ' if all classes selected and an author is set, get tags only for that author
                ' find author's id
                newArray = modKWS.KWSFindTagsByTeacher(authorInfo.Item(cbAuthor.SelectedIndex - 1).ID, False, True)
            End If
        Else
            If cbAuthor.SelectedIndex = 0 Then
                ' get all tags for teacherID of selected class
                newArray = modKWS.KWSFindTagsByTeacher(classInfo.Item(cbClass.SelectedIndex - 1).teacherID, False, True)

            Else
                ' if author and class are set, get tags for author selected
                newArray = modKWS.KWSFindTagsByTeacher(authorInfo.Item(cbAuthor.SelectedIndex - 1).ID, False, True)
            End If
        End If

        If newArray IsNot Nothing Then
            If newArray.Count > 0 Then
                For cnt = 0 To newArray.Count - 1
                    cbTags.Items.Add(newArray(cnt))
                Next
            End If

        End If

        ' Index 0 is the blank line, so this resets the tag picker. It can also raise
        ' cbTags_SelectedIndexChanged, which clears the box as well.
        cbTags.SelectedIndex = 0
        tbTags.Text = ""

    End Sub

    ''' <summary>
    ''' Returns "" when no author matches; with duplicate IDs, the first match wins.
    ''' </summary>
    Private Function FindAuthorNameByID(ByVal aId As Guid) As String
        Dim cnt As Integer

        FindAuthorNameByID = ""

        For cnt = 0 To authorInfo.Count - 1
            If authorInfo(cnt).ID = aId Then
                FindAuthorNameByID = authorInfo(cnt).Name
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Picking a tag merges it into the tags already typed. The box text is parsed into an array,
    ''' the tag is added, and the whole set is written back as one string. Picking the blank line
    ''' clears the box instead.
    ''' </summary>
    Private Sub cbTags_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTags.SelectedIndexChanged
        Dim tagBuffer() As String = Nothing

        If cbTags.SelectedIndex = 0 Then
            tbTags.Text = ""

        Else
            modKWS.KWSPackageTagsFromString(tbTags.Text, tagBuffer)
            modKWS.KWSAddTag(cbTags.Text, tagBuffer)

            tbTags.Text = modKWS.KWSGetAllTagsAsString(tagBuffer)
        End If

    End Sub

    ''' <summary>
    ''' Hover handlers speak the same messages as the matching Enter handlers.
    ''' </summary>
    Private Sub cmdOK_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.MouseHover
        SpeakButton(GetMsg(1010))
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        SpeakButton(GetMsg(1011))
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        SpeakButton(GetMsg(1012))
    End Sub

    Private Sub cmdUpdate_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.MouseHover
        SpeakButton(GetMsg(9934))
    End Sub
End Class
