''' <summary>
''' Lists the signed-in student's assignments in two grids on tabs: one for current work and one for
''' completed or archived work. FillInAssignments gets the assignments, either from the global list
''' a previous form left behind or from a query by user id. It wraps each one in an AssignmentRow,
''' which resolves its class through the shared classCache and its task, then binds the two
''' AssignmentRowList collections to the grids through BindingSources and sorts them. Entering a row
''' enables the buttons and sets ResponseButtonValue, which the Read/Respond button later speaks.
''' View writes the chosen assignment into gKWSAssignment and gKWSAssignmentIsCurrent and closes
''' with OK, while Read/Respond opens frmAssignmentLogEntry. Most buttons and cells speak their text
''' through ttsModule on focus, hover or click.
''' </summary>
Public Class frmStudentAssignmentList

    ''' <summary>
    ''' Minimal ISite implementation: DesignMode is always False, GetService answers Nothing for
    ''' every type, and Name is whatever was last assigned, starting as Nothing.
    ''' </summary>
    Public Class AssignmentSite
        Implements System.ComponentModel.ISite

        Private m_Comp As System.ComponentModel.IComponent
        Private m_Cont As System.ComponentModel.IContainer
        Private m_bDesignMode As Boolean
        Private m_AssignmentCmpName As String

        ''' <summary>
        ''' Keeps the container and component it is given as they are, without checking them.
        ''' </summary>
        Public Sub New(ByVal i_Container As System.ComponentModel.IContainer, _
                       ByVal i_Component As System.ComponentModel.IComponent)
            m_Cont = i_Container
            m_Comp = i_Component
            m_bDesignMode = False
            m_AssignmentCmpName = Nothing
        End Sub

        Public ReadOnly Property Component() As System.ComponentModel.IComponent _
                    Implements System.ComponentModel.ISite.Component
            Get
                Return m_Comp
            End Get
        End Property

        Public ReadOnly Property Container() As System.ComponentModel.IContainer _
                    Implements System.ComponentModel.ISite.Container
            Get
                Return m_Cont
            End Get
        End Property

        Public ReadOnly Property DesignMode() As Boolean _
                    Implements System.ComponentModel.ISite.DesignMode
            Get
                Return m_bDesignMode
            End Get
        End Property

        Public Property Name() As String _
                    Implements System.ComponentModel.ISite.Name
            Get
                Return m_AssignmentCmpName
            End Get
            Set(ByVal value As String)
                m_AssignmentCmpName = value
            End Set
        End Property

        ''' <summary>
        ''' Every service request gets Nothing, so a component sited here cannot obtain any services
        ''' through its site.
        ''' </summary>
        Public Function GetService(ByVal serviceType As System.Type) As Object _
                        Implements System.IServiceProvider.GetService
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Bindable row for one assignment: it holds the assignment, its class and its task, and
    ''' exposes read-only properties that the grid columns reach through the DataPropertyName values
    ''' set in Load. It implements IComponent so AssignmentRowList can also serve as an IContainer
    ''' of rows.
    ''' </summary>
    Public Class AssignmentRow
        Implements System.ComponentModel.IComponent

        Private mAssignment As KWSClasses.KWSAssignment
        Private mClass As KWSClasses.KWSClass
        Private mTask As KWSClasses.KWSTask
        Private mSite As AssignmentSite

        Public ReadOnly Property aAssignment() As KWSClasses.KWSAssignment
            Get
                Return mAssignment
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty string when the constructor found the class neither in the cache nor
        ''' through KWSFindClass, so the Class column shows blank instead of failing.
        ''' </summary>
        Public ReadOnly Property sClass() As String
            Get
                If (mClass Is Nothing) Then
                    Return ""
                End If
                Return mClass.Name
            End Get
        End Property

        ''' <summary>
        ''' mTask is looked up once in the constructor and not checked here, so a task that
        ''' KWSFindTask does not return makes this getter throw.
        ''' </summary>
        Public ReadOnly Property sAssignmentName() As String
            Get
                Return mTask.Title
            End Get
        End Property

        ''' <summary>
        ''' Maps the status enum to localized text; any value outside the five listed gives an empty
        ''' string. Sorting by the Status column sorts this text, not the enum order.
        ''' </summary>
        Public ReadOnly Property sStatus() As String
            Get
                Select Case mAssignment.Status
                    Case KWSClasses.KWSAssignmentStatusType.NOTHING
                        Return LocaleModule.GetMsg(9760)
                    Case KWSClasses.KWSAssignmentStatusType.ASSIGNED
                        Return LocaleModule.GetMsg(9702)
                    Case KWSClasses.KWSAssignmentStatusType.STARTED
                        Return LocaleModule.GetMsg(9703)
                    Case KWSClasses.KWSAssignmentStatusType.COMPLETED
                        Return LocaleModule.GetMsg(9705)
                    Case KWSClasses.KWSAssignmentStatusType.ARCHIVED
                        Return LocaleModule.GetMsg(9712)
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Bound to the StartsOn column; ColConverter turns it into a short date string for
        ''' display.
        ''' </summary>
        Public ReadOnly Property dStartDate() As Date
            Get
                Return mAssignment.BeginTime
            End Get
        End Property

        ''' <summary>
        ''' Bound to DueBy, which FillInAssignments sorts ascending and ColConverter styles as
        ''' overdue once the time has passed.
        ''' </summary>
        Public ReadOnly Property dEndDate() As Date
            Get
                Return mAssignment.DueTime
            End Get
        End Property

        ''' <summary>
        ''' Bound to StatusChangedDate in the past grid, which FillInAssignments sorts newest first.
        ''' </summary>
        Public ReadOnly Property dClosedDate() As Date
            Get
                Return mAssignment.AssignmentHistory.StatusChangedTime
            End Get
        End Property

        ''' <summary>
        ''' True only when the history's log status is LOADED. It feeds the TeacherResponse and
        ''' TeacherComments columns, which show an image for True, and the button enabling in the
        ''' row-enter routines.
        ''' </summary>
        Public ReadOnly Property bResponse() As Boolean
            Get
                Return (mAssignment.AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.LOADED)
            End Get
        End Property

        ''' <summary>
        ''' classCache is ByRef, so when this constructor appends a class the caller's array grows
        ''' and the next row built from the same array finds the class without a query. Example:
        ''' with two cached classes and a miss that KWSFindClass resolves, ReDim Preserve
        ''' classCache(2) gives three slots and UBound places the new class at index 2. A class id
        ''' that KWSFindClass does not resolve is not cached, so every row with that id queries
        ''' again.
        ''' </summary>
        Public Sub New(ByVal i_Assignment As KWSClasses.KWSAssignment, ByRef classCache() As KWSClasses.KWSClass)
            mAssignment = i_Assignment
            mClass = GetClassFromCache(i_Assignment.ClassID, classCache)
            If (mClass Is Nothing) Then
                mClass = modKWS.KWSFindClass(i_Assignment.ClassID)
                If (Not mClass Is Nothing) Then
                    If classCache Is Nothing Then
                        ' First cached class: a single-element array whose only slot, index 0, is
                        ' filled below.
                        ReDim classCache(0)
                    Else
                        ReDim Preserve classCache(classCache.Length)
                    End If
                    classCache(UBound(classCache)) = mClass
                End If
            End If
            ' Tasks are not cached; each row queries its task separately.
            mTask = modKWS.KWSFindTask(i_Assignment.TaskID)
            mSite = Nothing
        End Sub

        ''' <summary>
        ''' Required by IComponent; the Dispose routines below do not raise it.
        ''' </summary>
        Public Event Disposed As System.EventHandler Implements System.ComponentModel.IComponent.Disposed

        Public Property Site() As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site
            Get
                Return mSite
            End Get
            Set(ByVal value As System.ComponentModel.ISite)
                mSite = value
            End Set
        End Property

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                mAssignment = Nothing
                mClass = Nothing
                mTask = Nothing
                mSite = Nothing
            End If
            disposedValue = True
        End Sub

        ''' <summary>
        ''' Linear scan for the first cached class whose ClassID equals classID; an array that is
        ''' Nothing yields Nothing, as does a scan with no match.
        ''' </summary>
        Private Function GetClassFromCache(ByVal classID As String, ByVal classCache() As KWSClasses.KWSClass) As KWSClasses.KWSClass
            If (classCache Is Nothing) Then
                Return Nothing
            End If
            For QQ As Integer = 0 To UBound(classCache)
                If (classCache(QQ).ClassID = classID) Then
                    Return classCache(QQ)
                End If
            Next
            Return Nothing
        End Function

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Orders two rows by one property, picked by the grid through a PropertyDescriptor; descending
    ''' order is produced by swapping the arguments instead of negating the result.
    ''' </summary>
    Public Class AssignmentRowComparer
        Implements System.Collections.Generic.IComparer(Of AssignmentRow)

        Private TheProp As System.ComponentModel.PropertyDescriptor
        Private TheSortDir As System.ComponentModel.ListSortDirection

        Public Sub New(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                       ByVal sortdir As System.ComponentModel.ListSortDirection)
            TheProp = prop
            TheSortDir = sortdir
        End Sub

        Public Function Compare(ByVal x As AssignmentRow, ByVal y As AssignmentRow) As Integer _
                Implements System.Collections.Generic.IComparer(Of AssignmentRow).Compare

            ' System.Collections.Comparer treats Nothing as less than any value, uses IComparable
            ' for values such as dates and booleans, and compares strings with the current
            ' culture's rules.
            If (TheSortDir = System.ComponentModel.ListSortDirection.Ascending) Then
                Dim TheComparer As New System.Collections.Comparer(System.Globalization.CultureInfo.CurrentCulture)
                Return TheComparer.Compare(TheProp.GetValue(x), TheProp.GetValue(y))
            Else
                Dim TheComparer As New System.Collections.Comparer(System.Globalization.CultureInfo.CurrentCulture)
                ' Swapping x and y reverses the order; for example two due dates in March and
                ' April compare as April before March.
                Return TheComparer.Compare(TheProp.GetValue(y), TheProp.GetValue(x))
            End If

        End Function
    End Class

    ''' <summary>
    ''' BindingList of rows that supports sorting, so DataGridView.Sort on a bound grid is routed to
    ''' ApplySortCore. It also implements IContainer, passing component adds and removes on to the
    ''' list.
    ''' </summary>
    Public Class AssignmentRowList
        Inherits System.ComponentModel.BindingList(Of AssignmentRow)
        Implements System.ComponentModel.IContainer

        Private disposedValue As Boolean = False        ' To detect redundant calls

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returning True is what lets DataGridView.Sort be called on a grid bound to this list;
        ''' without it that call throws.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Copies the rows, sorts the copy with AssignmentRowComparer and writes them back into the
        ''' inner Items list in the new order. List.Sort is not stable, so rows with equal keys may
        ''' change relative order on each sort.
        ''' </summary>
        Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            Dim TheComparer As New AssignmentRowComparer(prop, direction)
            Dim TheList As List(Of AssignmentRow) = Me.Items.ToList()
            TheList.Sort(TheComparer)
            Me.Items.Clear()
            For Each aRow As AssignmentRow In TheList
                Me.Items.Add(aRow)
            Next
        End Sub

        ''' <summary>
        ''' Removing the sort keeps the rows in their present order.
        ''' </summary>
        Protected Overrides Sub RemoveSortCore()
            'do nothing
        End Sub

        ' IContainer
        Public Overloads Sub Add(ByVal assignment As System.ComponentModel.IComponent) Implements System.ComponentModel.IContainer.Add
            MyBase.Add(CType(assignment, AssignmentRow))
        End Sub

        ''' <summary>
        ''' The name argument is ignored; the row is added exactly as in the single-argument
        ''' overload.
        ''' </summary>
        Public Overloads Sub Add(ByVal assignment As System.ComponentModel.IComponent, ByVal name As String) Implements System.ComponentModel.IContainer.Add
            MyBase.Add(CType(assignment, AssignmentRow))
        End Sub

        Public ReadOnly Property Components() As System.ComponentModel.ComponentCollection Implements System.ComponentModel.IContainer.Components
            Get
                Return Me.Items
            End Get
        End Property

        ''' <summary>
        ''' Casts like Add, then removes the first matching row through BindingList.Remove.
        ''' </summary>
        Public Overloads Sub Remove(ByVal assignment As System.ComponentModel.IComponent) Implements System.ComponentModel.IContainer.Remove
            MyBase.Remove(CType(assignment, AssignmentRow))
        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Items.Clear()
            End If
            disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Form size handled by the last ClientSizeChanged run; it starts at 0 by 0, so the first
    ''' change handled treats the whole form size as the difference.
    ''' </summary>
    Private curSize As New Size
    ''' <summary>
    ''' Both lists are created once and cleared on each refill, while their BindingSources are
    ''' replaced on every fill.
    ''' </summary>
    Private CurrentAssignments As AssignmentRowList
    Private OldAssignments As AssignmentRowList
    Private CurrentAssignmentsBS As BindingSource
    Private OldAssignmentsBS As BindingSource

    ''' <summary>
    ''' Height of the first data row, measured lazily by ColConverter; tImage is a blank square
    ''' bitmap of that size, used for False cells in both grids.
    ''' </summary>
    Private rowHeight As Integer
    Private tImage As Bitmap
    ''' <summary>
    ''' Bold copy of the cell font, kept so OverdueStyle does not build a new Font for every overdue
    ''' cell.
    ''' </summary>
    Private mOverdueFont As Font

    ''' <summary>
    ''' Message id chosen by EnterCurrentAssignmentsRow; the Read/Respond click, focus and hover
    ''' handlers speak the text for this id. It stays 0 until a current row is entered.
    ''' </summary>
    Private ResponseButtonValue As Short

    ''' <summary>
    ''' Cached grid index of the last chosen assignment; -1 makes LastAssignmentRow search again.
    ''' </summary>
    Private LastAssignmentRowChosen As Integer

    ''' <summary>
    ''' Class lookups shared by all rows built in this form session; Load and FormClosed reset it,
    ''' but Refresh keeps it.
    ''' </summary>
    Private classCache() As KWSClasses.KWSClass

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it, and Cancel tells the caller nothing
    ''' was chosen.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Dim ctext As String
        ctext = LocaleModule.GetMsg(9726) ' "Done"
        ttsModule.SpeakButton(ctext)
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Also called by grid double-clicks and the context menu. SelectedRows(0) throws when no row
    ''' is selected, so it relies on View being enabled only after a row is entered.
    ''' </summary>
    Private Sub cmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdView.Click
        Dim ctext As String
        ctext = LocaleModule.GetMsg(9630) ' "View Assignment"
        ttsModule.SpeakButton(ctext)

        Dim iRow As Windows.Forms.DataGridViewRow
        If (tbAssignmentList.SelectedTab.Name = "tpCurrent") Then
            iRow = DGVStudentAssignments.SelectedRows(0)
            gKWSAssignmentIsCurrent = True
        Else
            iRow = dgvOldAssignments.SelectedRows(0)
            gKWSAssignmentIsCurrent = False
        End If
        ' DataBoundItem yields the row's AssignmentRow directly, so the mapping survives any
        ' sorting of the grid.
        Dim theRow As AssignmentRow = CType(iRow.DataBoundItem, AssignmentRow)
        ' The result is handed back to the caller through globals, and the OK result signals that
        ' they are set.
        gKWSAssignment = theRow.aAssignment
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdReadRespond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadRespond.Click
        Dim ctext As String
        ctext = LocaleModule.GetMsg(ResponseButtonValue)
        ttsModule.SpeakButton(ctext)

        Dim TheAssignment As KWSClasses.KWSAssignment
        Dim iRow As Integer
        If (tbAssignmentList.SelectedTab.Name = "tpCurrent") Then
            ' The grid shows the bound list in its order, so the selected row's index is also the
            ' item's position in CurrentAssignments.
            iRow = DGVStudentAssignments.SelectedRows(0).Index
            TheAssignment = CurrentAssignments.Item(iRow).aAssignment
        Else
            iRow = dgvOldAssignments.SelectedRows(0).Index
            TheAssignment = OldAssignments.Item(iRow).aAssignment
        End If
        ' Both id strings go through the Guid constructor, which throws FormatException if one is
        ' not in a GUID format. The modal form is disposed explicitly, because a form shown with
        ' ShowDialog is not disposed when it closes.
        Dim ALEForm As New frmAssignmentLogEntry
        ALEForm.SetInputs(New System.Guid(TheAssignment.AssignmentID), _
                          gUserName, New System.Guid(gKWSUserId))
        ALEForm.ShowDialog()
        ALEForm.Dispose()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Dim ctext As String
        ctext = LocaleModule.GetMsg(1012) ' "Help"
        ttsModule.SpeakButton(ctext)
        HelpTopic("dboxes/assignment_menu/db_assignment_list_student")
    End Sub

    ''' <summary>
    ''' Dropping the cache makes the next opening of the form look up classes afresh.
    ''' </summary>
    Private Sub frmStudentAssignmentList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        classCache = Nothing
    End Sub

    ''' <summary>
    ''' Sets size and position, binds each column to an AssignmentRow property by name, fills both
    ''' lists and hides the assignment palette. Column binding must come before FillInAssignments,
    ''' because its Sort calls need bound columns. Any exception shows a localized message box, and
    ''' the pointers are restored on both paths.
    ''' </summary>
    Private Sub frmStudentAssignmentList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Processes pending window messages before the slow work starts, and again at the end.
        Application.DoEvents()
        Dim formSize As New Size(685, 371)
        Try
            WaitPointers()
            classCache = Nothing
            Me.Location = New Point(20, 100)
            Me.Size = formSize
            DGVStudentAssignments.RowTemplate.MinimumHeight = 20
            dgvOldAssignments.RowTemplate.MinimumHeight = 20
            DGVStudentAssignments.Columns.Item("ClassName").DataPropertyName = "sClass"
            DGVStudentAssignments.Columns.Item("Assignment").DataPropertyName = "sAssignmentName"
            DGVStudentAssignments.Columns.Item("Status").DataPropertyName = "sStatus"
            DGVStudentAssignments.Columns.Item("StartsOn").DataPropertyName = "dStartDate"
            DGVStudentAssignments.Columns.Item("DueBy").DataPropertyName = "dEndDate"
            DGVStudentAssignments.Columns.Item("TeacherResponse").DataPropertyName = "bResponse"
            dgvOldAssignments.Columns.Item("OldClass").DataPropertyName = "sClass"
            dgvOldAssignments.Columns.Item("OldAssignment").DataPropertyName = "sAssignmentName"
            dgvOldAssignments.Columns.Item("StatusChangedDate").DataPropertyName = "dClosedDate"
            dgvOldAssignments.Columns.Item("TeacherComments").DataPropertyName = "bResponse"

            FillInAssignments()

            If frmAssignmentPal.Visible = True Then frmAssignmentPal.Hide()
        Catch ex As Exception
            ActivePointers()
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(9634), "NADANADA", MB_OK, -1, False, 0)
        End Try
        ActivePointers()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the cached index when one is set; otherwise it scans the current grid for the row
    ''' whose AssignmentID string equals gKWSLastAssignmentID.ToString and caches the match.
    ''' Guid.ToString gives lowercase hex with hyphens, so the stored id must use that exact text to
    ''' match. With no match it returns -1 and leaves the cache at -1.
    ''' </summary>
    Private Function LastAssignmentRow() As Integer
        If (Me.LastAssignmentRowChosen < 0) Then
            Dim r As Integer = -1
            Dim nRows As Integer = Me.DGVStudentAssignments.Rows.Count
            For ii As Integer = 0 To nRows - 1
                Dim iRow As Windows.Forms.DataGridViewRow = Me.DGVStudentAssignments.Rows(ii)
                If (Not iRow Is Nothing) Then
                    Dim theRow As AssignmentRow = CType(iRow.DataBoundItem, AssignmentRow)
                    If (theRow.aAssignment.AssignmentID = gKWSLastAssignmentID.ToString) Then
                        r = ii
                        LastAssignmentRowChosen = r
                        Exit For
                    End If
                End If
            Next
            Return r
        Else
            Return Me.LastAssignmentRowChosen
        End If
    End Function

    ''' <summary>
    ''' Runs each time the form becomes visible. Resetting the cached index forces a fresh search,
    ''' since the rows may have been refilled or re-sorted since the last search.
    ''' </summary>
    Private Sub SelectLastCurrentAssignment()
        Me.DGVStudentAssignments.ClearSelection()
        If (gKWSLastAssignmentID <> System.Guid.Empty) Then
            'select the row of the last selected assignment
            Me.LastAssignmentRowChosen = -1
            Dim iRow As Integer = LastAssignmentRow()
            If (iRow >= 0) Then
                Me.DGVStudentAssignments.Rows(iRow).Selected = True
                ' Scrolls so that the selected row is the first one shown.
                DGVStudentAssignments.FirstDisplayedScrollingRowIndex = iRow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the cursor to the form's direct child controls only; On Error Resume Next skips any
    ''' control that rejects the change.
    ''' </summary>
    Private Sub ChangePointers(ByVal PointerStyle As Cursor)
        On Error Resume Next
        For j As Short = 0 To Controls.Count - 1
            Controls(j).Cursor = PointerStyle
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds both lists from the assignment data, binds them and sorts them. It ends with the
    ''' buttons disabled, because any selection made during binding has been cleared.
    ''' </summary>
    Private Sub FillInAssignments()
        If (CurrentAssignments Is Nothing) Then
            CurrentAssignments = New AssignmentRowList
        Else
            CurrentAssignments.Clear()
        End If
        If (OldAssignments Is Nothing) Then
            OldAssignments = New AssignmentRowList
        Else
            OldAssignments.Clear()
        End If

        Dim nVisibleRows As Integer = CInt(DGVStudentAssignments.Bounds.Height / DGVStudentAssignments.RowTemplate.Height)
        nVisibleRows -= 1

        ViewAssignmentItem.Text = LocaleModule.GetMsg(9630) ' "View Assigment"
        ReadResponseItem.Text = LocaleModule.GetMsg(9631) ' "Read Response..."
        Me.DGVStudentAssignments.ContextMenuStrip = Me.cmsStudentAssignmentContextMenu
        Me.dgvOldAssignments.ContextMenuStrip = Me.cmsStudentAssignmentContextMenu

        Me.DGVStudentAssignments.AutoGenerateColumns = False
        Me.dgvOldAssignments.AutoGenerateColumns = False
        ' The flag is used once: it is reset here, so a later Refresh queries the database instead
        ' of reusing the global list.
        If (gKWSAlreadyFoundAssignments = True) Then
            gKWSAlreadyFoundAssignments = False
            'use the global variable that was set up in the prevous form
        Else
            'Get the assignements from the database
            gKWSStudentAssignments = modKWS.KWSFindAssignmentsByStudent(New System.Guid(gKWSUserId))
        End If
        ' When the global list is Nothing, no new binding is made, and the lists cleared above
        ' stay bound to the grids from any earlier fill.
        If (Not gKWSStudentAssignments Is Nothing) Then
            If gKWSStudentAssignments.Count > 0 Then
                For Each iAssignment As KWSClasses.KWSAssignment In gKWSStudentAssignments
                    ' COMPLETED and ARCHIVED go to the past list; every other status, including
                    ' NOTHING, ASSIGNED and STARTED, goes to the current list.
                    If (iAssignment.Status = KWSClasses.KWSAssignmentStatusType.COMPLETED) Or _
                       (iAssignment.Status = KWSClasses.KWSAssignmentStatusType.ARCHIVED) Then
                        'archieved assignments go into the old assignment list
                        OldAssignments.Add(New AssignmentRow(iAssignment, classCache))
                    Else
                        'otherwise, keep it in the current assignment list
                        CurrentAssignments.Add(New AssignmentRow(iAssignment, classCache))
                    End If
                Next
            End If
            CurrentAssignmentsBS = New BindingSource()
            CurrentAssignmentsBS.DataSource = CurrentAssignments
            DGVStudentAssignments.DataSource = CurrentAssignmentsBS
            OldAssignmentsBS = New BindingSource()
            OldAssignmentsBS.DataSource = OldAssignments
            dgvOldAssignments.DataSource = OldAssignmentsBS

            ' On a bound grid this sort reaches AssignmentRowList.ApplySortCore through the
            ' column's DataPropertyName, so current work is ordered by dEndDate, earliest first,
            ' and past work by dClosedDate, latest first.
            DGVStudentAssignments.Sort(DGVStudentAssignments.Columns("DueBy"), System.ComponentModel.ListSortDirection.Ascending)
            dgvOldAssignments.Sort(dgvOldAssignments.Columns("StatusChangedDate"), System.ComponentModel.ListSortDirection.Descending)

            ' Binding can select the first row; clearing leaves nothing chosen until the user
            ' picks a row.
            dgvOldAssignments.ClearSelection()
            DGVStudentAssignments.ClearSelection()

        End If
        cmdView.Enabled = False
        cmdReadRespond.Enabled = False

    End Sub

    ''' <summary>
    ''' Column captions are assigned by index, so the designer column order must stay Class,
    ''' Assignment, Status, Starts On, Due By, Response for the current grid and the matching four
    ''' for the past grid.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(9620) ' "My Assignment List"
        cmdView.Text = LocaleModule.GetMsg(9621) ' "View Assignment"
        cmdReadRespond.Text = LocaleModule.GetMsg(9622) + "..." ' "Read Response..."
        cmdHelp.Text = LocaleModule.GetMsg(1002) ' "Help"
        cmdExit.Text = LocaleModule.GetMsg(1005) ' "Done"
        tpCurrent.Text = LocaleModule.GetMsg(9707) ' "Current Assignments"
        tpOld.Text = LocaleModule.GetMsg(9709) ' "Past Assignments"
        DGVStudentAssignments.Columns(0).HeaderText = LocaleModule.GetMsg(9624) ' "Class"
        DGVStudentAssignments.Columns(1).HeaderText = LocaleModule.GetMsg(9625) ' "Assignment"
        DGVStudentAssignments.Columns(2).HeaderText = LocaleModule.GetMsg(9626) ' "Status"
        DGVStudentAssignments.Columns(3).HeaderText = LocaleModule.GetMsg(9627) ' "Starts On"
        DGVStudentAssignments.Columns(4).HeaderText = LocaleModule.GetMsg(9628) ' "Due By"
        DGVStudentAssignments.Columns(5).HeaderText = LocaleModule.GetMsg(9629) ' "Teacher Response"
        dgvOldAssignments.Columns(0).HeaderText = LocaleModule.GetMsg(9624) ' "Class"
        dgvOldAssignments.Columns(1).HeaderText = LocaleModule.GetMsg(9625) ' "Assignment"
        dgvOldAssignments.Columns(2).HeaderText = LocaleModule.GetMsg(9761) ' "Changed Status Date"
        dgvOldAssignments.Columns(3).HeaderText = LocaleModule.GetMsg(9632) ' "Teacher Comments"

        RepositionControls(Me)
    End Sub

    Private Sub DGVStudentAssignments_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVStudentAssignments.CellMouseDoubleClick

    End Sub


    ''' <summary>
    ''' Applies the change in form size to the tab control, splits its width evenly across each
    ''' grid's columns and lays the five buttons out in one row below it. Example: with a 600-pixel
    ''' tab, six current columns get 100 each and four past columns get 150 each.
    ''' </summary>
    Private Sub frmStudentAssignmentList_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        Dim ycurr As Integer
        Dim hdiff As Integer = Me.Size.Height - curSize.Height
        Dim wdiff As Integer = Me.Size.Width - curSize.Width
        If (hdiff = 0 And wdiff = 0) Then Exit Sub
        tbAssignmentList.Height += hdiff
        tbAssignmentList.Width += wdiff
        Dim i As Short
        For i = 0 To DGVStudentAssignments.Columns.Count - 1
            DGVStudentAssignments.Columns(i).Width = CInt(tbAssignmentList.Width / DGVStudentAssignments.Columns.Count)
        Next i
        For i = 0 To dgvOldAssignments.Columns.Count - 1
            dgvOldAssignments.Columns(i).Width = CInt(tbAssignmentList.Width / dgvOldAssignments.Columns.Count)
        Next i

        Const butWidth As Integer = 104
        Const desiredMarginWidth As Integer = 2
        Const Nbutts As Integer = 5

        ' Spreads the space left by five 104-pixel buttons over four gaps. With a 600-pixel tab
        ' the gap is (600 - 520) / 4 = 20; with 500 it would be -5, so the buttons shrink to
        ' CInt((500 - 8) / 5) = 98 with 2-pixel gaps.
        Dim marginWidth As Integer = CInt((tbAssignmentList.Width - Nbutts * butWidth) / (Nbutts - 1))
        Dim newButWidth As Integer = butWidth
        If (marginWidth < desiredMarginWidth) Then
            newButWidth = CInt((tbAssignmentList.Width - (Nbutts - 1) * desiredMarginWidth) / Nbutts)
            marginWidth = desiredMarginWidth
        End If
        cmdView.Width = newButWidth
        cmdReadRespond.Width = newButWidth
        cmdRefresh.Width = newButWidth
        cmdExit.Width = newButWidth
        cmdHelp.Width = newButWidth

        ' Centers the buttons vertically in the space between the tab control and the bottom of
        ' the visible client area. Example: a bottom of 340, a tab bottom of 290 and a 30-pixel
        ' button height give an offset of 10.
        Dim g As Graphics = Me.CreateGraphics()
        ycurr = CInt((g.VisibleClipBounds.Bottom - tbAssignmentList.Bottom - cmdView.Height) / 2)
        g.Dispose()
        cmdView.Top = tbAssignmentList.Bottom + ycurr
        cmdReadRespond.Top = cmdView.Top
        cmdRefresh.Top = cmdView.Top
        cmdHelp.Top = cmdView.Top
        cmdExit.Top = cmdView.Top

        ' Left to right order: View, Read/Respond, Refresh, Done, Help.
        cmdView.Left = tbAssignmentList.Left
        cmdReadRespond.Left = cmdView.Right + marginWidth
        cmdRefresh.Left = cmdReadRespond.Right + marginWidth
        cmdExit.Left = cmdRefresh.Right + marginWidth
        cmdHelp.Left = cmdExit.Right + marginWidth

        ' Records the handled size so the next event applies only the new difference.
        curSize = Me.Size
    End Sub

    ''' <summary>
    ''' Speaks the new tab's caption, clears both selections and picks the Read/Respond caption by
    ''' comparing the tab caption with message 9707. That only works because LoadDesignerText gives
    ''' the current tab that caption. Both buttons are disabled until a row is entered on the new
    ''' tab.
    ''' </summary>
    Private Sub tbAssignmentList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAssignmentList.SelectedIndexChanged
        Dim cTab As TabPage = Me.tbAssignmentList.SelectedTab
        Dim ctext As String = cTab.Text
        ttsModule.SpeakButton(ctext)
        cTab.Text = ctext

        Me.cmdReadRespond.Enabled = False
        Me.dgvOldAssignments.ClearSelection()
        Me.DGVStudentAssignments.ClearSelection()
        If (tbAssignmentList.SelectedTab.Text = LocaleModule.GetMsg(9707)) Then
            cmdReadRespond.Text = LocaleModule.GetMsg(9631) ' "Read Teacher Response..."
        Else
            cmdReadRespond.Text = LocaleModule.GetMsg(9632) ' "Read Teacher Comments..."
        End If
        cmdView.Enabled = False
        cmdReadRespond.Enabled = False
    End Sub

    ''' <summary>
    ''' Speaks the current cell: string values as they are, dates as long dates, and booleans as a
    ''' response phrase. Cells whose formatted type is none of these speak an empty string.
    ''' </summary>
    Private Sub DGVStudentAssignments_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStudentAssignments.CellEnter
        If (DGVStudentAssignments.CurrentCell Is Nothing) Then Exit Sub
        Dim tc As DataGridViewCell = DGVStudentAssignments.CurrentCell
        If (tc.Value Is Nothing) Then Exit Sub
        Dim ctext As String = ""
        ' Type.GetType returns the one runtime Type object for each type name, so Is compares type
        ' identity here.
        If (tc.FormattedValueType Is System.Type.GetType("System.String")) Then
            ctext = CType(tc.FormattedValue, String)
        ElseIf (tc.FormattedValueType Is System.Type.GetType("System.DateTime")) Then
            ctext = CType(tc.FormattedValue, Date).ToLongDateString
        ElseIf (tc.FormattedValueType Is System.Type.GetType("System.Boolean")) Then
            Dim tBool As Boolean = CType(tc.FormattedValue, Boolean)
            If (tBool) Then
                ctext = LocaleModule.GetMsg(9629) ' "Teacher Response"
            Else
                ctext = "No " + LocaleModule.GetMsg(9629)
            End If
        End If
        ttsModule.SpeakButton(ctext)
    End Sub

    ''' <summary>
    ''' Same speech rules as the current grid, applied to the past grid's current cell.
    ''' </summary>
    Private Sub dgvOldAssignments_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOldAssignments.CellEnter
        If (dgvOldAssignments.CurrentCell Is Nothing) Then Exit Sub
        Dim tc As DataGridViewCell = dgvOldAssignments.CurrentCell
        If (tc.Value Is Nothing) Then Exit Sub
        Dim ctext As String = ""
        If (tc.FormattedValueType Is System.Type.GetType("System.String")) Then
            ctext = CType(tc.FormattedValue, String)
        ElseIf (tc.FormattedValueType Is System.Type.GetType("System.DateTime")) Then
            ctext = CType(tc.FormattedValue, Date).ToLongDateString
        ElseIf (tc.FormattedValueType Is System.Type.GetType("System.Boolean")) Then
            Dim tBool As Boolean = CType(tc.FormattedValue, Boolean)
            If (tBool) Then
                ctext = LocaleModule.GetMsg(9629) ' "Teacher Response"
            Else
                ctext = "No " + LocaleModule.GetMsg(9629)
            End If
        End If
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdView.Enter
        Dim ctext As String = LocaleModule.GetMsg(9630) ' "View Assignment"
        ttsModule.SpeakButton(ctext)
    End Sub

    ''' <summary>
    ''' Speaks the id stored by the last current row entered, so the spoken text matches the caption
    ''' EnterCurrentAssignmentsRow set.
    ''' </summary>
    Private Sub cmdReadRespond_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReadRespond.Enter
        Dim ctext As String = LocaleModule.GetMsg(ResponseButtonValue) ' "Read Teacher Response..."
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        Dim ctext As String = LocaleModule.GetMsg(1012) ' "Help"
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdExit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Enter
        Dim ctext As String = LocaleModule.GetMsg(9726) ' "Done"
        ttsModule.SpeakButton(ctext)
    End Sub

    ''' <summary>
    ''' Shared formatter for both grids, keyed by column name. Date columns become short date
    ''' strings, and DueBy dates before now get the overdue style. Response columns show image 0 of
    ''' SAImages for True and a blank bitmap for False. A Nothing value leaves FormattingApplied
    ''' False so the grid formats the cell itself.
    ''' </summary>
    Private Sub ColConverter(ByVal fmt As DataGridViewCellFormattingEventArgs, ByVal cname As String)
        If (fmt.Value IsNot Nothing) Then
            If ((cname = "StartsOn") Or (cname = "DueBy") Or (cname = "StatusChangedDate")) Then
                Dim TheDate As Date = CDate(fmt.Value)
                fmt.Value = TheDate.ToShortDateString
                fmt.FormattingApplied = True

                ' Compares the full date and time with now, so a due time of today at 00:00
                ' already counts as overdue at 09:00 the same day.
                If ((cname = "DueBy") And (TheDate < DateTime.Now)) Then
                    Call OverdueStyle(fmt.CellStyle)
                End If
            ElseIf ((cname = "TeacherComments") Or (cname = "TeacherResponse")) Then
                Dim TheBool As Boolean = CBool(fmt.Value)
                If (TheBool) Then
                    fmt.Value = Me.SAImages.Images(0)
                Else
                    ' The height is measured once, from row 0 of whichever grid first formats a
                    ' False cell. The bitmap made from it is then reused for both grids.
                    If (rowHeight = 0) Then
                        If (cname = "TeacherResponse") Then
                            rowHeight = Me.DGVStudentAssignments.Rows(0).Height
                        Else
                            rowHeight = Me.dgvOldAssignments.Rows(0).Height
                        End If
                        tImage = New Bitmap(rowHeight, rowHeight)
                    End If
                    fmt.Value = tImage

                End If
                fmt.FormattingApplied = True
            End If
        Else
            fmt.FormattingApplied = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the column name so ColConverter can choose the conversion for that cell.
    ''' </summary>
    Private Sub DGVStudentAssignments_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DGVStudentAssignments.CellFormatting
        Call ColConverter(e, DGVStudentAssignments.Columns(e.ColumnIndex).Name)
    End Sub

    Private Sub dgvOldAssignments_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvOldAssignments.CellFormatting
        Call ColConverter(e, Me.dgvOldAssignments.Columns(e.ColumnIndex).Name)
    End Sub

    ''' <summary>
    ''' A double-click on the header row (RowIndex -1) toggles the sort on that column; a
    ''' double-click on any data cell acts like View.
    ''' </summary>
    Private Sub DGVStudentAssignments_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStudentAssignments.CellDoubleClick
        If (e.RowIndex = -1) Then
            SortDataGrid(Me.DGVStudentAssignments, e.ColumnIndex)
        Else
            cmdView_Click(sender, e)
        End If
    End Sub

    Private Sub dgvOldAssignments_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOldAssignments.CellDoubleClick
        If (e.RowIndex = -1) Then
            SortDataGrid(Me.dgvOldAssignments, e.ColumnIndex)
        Else
            cmdView_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Reuses the cached bold font while its name and size match the cell's font, and builds a new
    ''' one otherwise. The cell then gets that font and a red fore color.
    ''' </summary>
    Private Sub OverdueStyle(ByRef CStyle As DataGridViewCellStyle)
        If (mOverdueFont Is Nothing) OrElse (mOverdueFont.Name <> CStyle.Font.Name) OrElse (mOverdueFont.Size <> CStyle.Font.Size) Then
            mOverdueFont = New Font(CStyle.Font, FontStyle.Bold)
        End If
        CStyle.Font = mOverdueFont
        CStyle.ForeColor = Color.Red
    End Sub

    Private Sub DGVStudentAssignments_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStudentAssignments.RowEnter
        EnterCurrentAssignmentsRow(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Selects the row and enables both buttons. It then picks the Read/Respond message id from the
    ''' row's TeacherResponse cell value, which is the bound bResponse, not the image shown, and
    ''' uses it for both the button and the menu item captions.
    ''' </summary>
    Private Sub EnterCurrentAssignmentsRow(ByVal i_Row As Integer)

        DGVStudentAssignments.Rows(i_Row).Selected = True
        Me.cmdView.Enabled = True
        Me.cmdReadRespond.Enabled = True
        If CType(DGVStudentAssignments.Rows(i_Row).Cells("TeacherResponse").Value, Boolean) Then
            ResponseButtonValue = 9631
            Me.ReadResponseItem.Text = LocaleModule.GetMsg(9631) ' "Read Teacher Response..."
        Else
            ResponseButtonValue = 9633
            Me.ReadResponseItem.Text = LocaleModule.GetMsg(9633) '"Read Student Response..."
        End If
        cmdReadRespond.Text = LocaleModule.GetMsg(ResponseButtonValue)
    End Sub

    Private Sub dgvOldAssignments_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOldAssignments.RowEnter

        EnterOldAssignmentsRow(e.RowIndex)
    End Sub

    ''' <summary>
    ''' View is always enabled for a past row, but Read is enabled only when the row's
    ''' TeacherComments value is True.
    ''' </summary>
    Private Sub EnterOldAssignmentsRow(ByVal i_Row As Integer)
        dgvOldAssignments.Rows(i_Row).Selected = True
        Me.cmdView.Enabled = True
        If CType(dgvOldAssignments.Rows(i_Row).Cells("TeacherComments").Value, Boolean) Then
            Me.cmdReadRespond.Enabled = True
        Else
            Me.cmdReadRespond.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The context menu items reuse the button handlers, so they behave exactly like the buttons.
    ''' </summary>
    Private Sub ViewAssignmentItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewAssignmentItem.Click
        cmdView_Click(sender, e)
    End Sub

    Private Sub ReadResponseItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadResponseItem.Click
        cmdReadRespond_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Hit-tests the mouse position on the active tab's grid. A data cell enters that row before
    ''' the menu opens, while headers and empty space cancel the menu, so the handlers it runs
    ''' always have a selected row.
    ''' </summary>
    Private Sub cmsStudentAssignmentContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsStudentAssignmentContextMenu.Opening
        If (tbAssignmentList.SelectedTab.Name = "tpCurrent") Then
            Dim aPt As Point = DGVStudentAssignments.PointToClient(Windows.Forms.Cursor.Position)
            Dim hitInfo As DataGridView.HitTestInfo
            hitInfo = DGVStudentAssignments.HitTest(aPt.X, aPt.Y)
            If (hitInfo.Type = DataGridViewHitTestType.Cell) Then
                EnterCurrentAssignmentsRow(hitInfo.RowIndex)
            Else
                e.Cancel = True
            End If
        Else
            Dim aPt As Point = dgvOldAssignments.PointToClient(Windows.Forms.Cursor.Position)
            Dim hitInfo As DataGridView.HitTestInfo
            hitInfo = dgvOldAssignments.HitTest(aPt.X, aPt.Y)
            If (hitInfo.Type = DataGridViewHitTestType.Cell) Then
                EnterOldAssignmentsRow(hitInfo.RowIndex)
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refills both lists. The global flag has already been reset by the first fill, so this
    ''' queries the database again, while classCache keeps the classes found earlier.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Dim ctext As String
        ctext = LocaleModule.GetMsg(9725) ' "Refresh"
        ttsModule.SpeakButton(ctext)
        WaitPointers()
        FillInAssignments()
        ActivePointers()
    End Sub

    Private Sub cmdView_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdView.MouseHover
        Dim ctext As String
        ctext = LocaleModule.GetMsg(9630) ' "View Assignment"
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdReadRespond_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReadRespond.MouseHover
        Dim ctext As String
        ctext = LocaleModule.GetMsg(ResponseButtonValue) ' "Read Teacher Response..."
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdRefresh_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Enter
        Dim ctext As String = LocaleModule.GetMsg(9725) ' "Refresh"
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdRefresh_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.MouseHover
        Dim ctext As String = LocaleModule.GetMsg(9725) ' "Refresh"
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdExit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.MouseHover
        Dim ctext As String = LocaleModule.GetMsg(9726) ' "Done"
        ttsModule.SpeakButton(ctext)
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        Dim ctext As String = LocaleModule.GetMsg(1012) ' "Help"
        ttsModule.SpeakButton(ctext)
    End Sub

    ''' <summary>
    ''' Reads the grid's current SortOrder: Ascending leads to a descending sort of the clicked
    ''' column, and any other value leads to ascending. For example, a grid sorted ascending by
    ''' DueBy that gets a double-click on the Class header sorts Class descending.
    ''' </summary>
    Private Sub SortDataGrid(ByRef dgv As DataGridView, ByVal ci As Integer)
        Dim col As DataGridViewColumn = dgv.Columns(ci)
        Dim dir As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
        If (dgv.SortOrder = SortOrder.Ascending) Then
            dir = ComponentModel.ListSortDirection.Descending
        End If
        dgv.Sort(col, dir)
    End Sub

    ''' <summary>
    ''' Reselects the last chosen assignment whenever the form is shown, not only the first time.
    ''' </summary>
    Private Sub frmStudentAssignmentList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If (Me.Visible) Then
            SelectLastCurrentAssignment()
        End If
    End Sub

    Private Sub DGVStudentAssignments_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGVStudentAssignments.DataError
        Dim endMsg As String
        ' The grid's own error dialog is replaced by ttsModule.DALNELIOBox with message 9635 and the
        ' error context. Only the current list handles this event.
        endMsg = LocaleModule.GetMsg(9635) & vbCrLf & e.Context().ToString()
        ' Context is a flags enum, so its text can name several contexts separated by commas, such
        ' as Formatting, Display.
        ttsModule.DALNELIOBox(endMsg, "NADANADA", MB_OK, -1, False, 0)
    End Sub


End Class
