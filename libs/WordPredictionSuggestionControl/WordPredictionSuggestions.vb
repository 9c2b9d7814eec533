Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("VBTests")>

Namespace WordPredictionSuggestionControl

    ''' <summary>Where the suggestion list is placed.</summary>
    Public Enum ControlPositionSetting
        ''' <summary>
        ''' AtInsertionPoint is the default of PositionSetting and falls to the Case Else of
        ''' PositionSuggestionForm, which places the list one item height below the caret point.
        ''' </summary>
        AtInsertionPoint
        UnderOrAfterWord
        FixedPosition
    End Enum

    Public Class WordSelectedArgs
        Inherits EventArgs

        ''' <summary>
        ''' Carries the word that PickWord reports through OnWordSelected, or that RequestDefinition
        ''' reports through OnShowWordListDefinition.
        ''' </summary>
        Public Sub New(selectedWord As String)
            Me.SelectedWord = selectedWord
        End Sub

        Public ReadOnly Property SelectedWord As String
    End Class

    ''' <summary>
    ''' SpeakMe holds a handler of this type. It is invoked with a word when the selection moves
    ''' while the list is active, and again when a word is picked.
    ''' </summary>
    Public Delegate Sub SpeakWordHandler(word As String)

    ''' <summary>
    ''' The floating word-prediction list. The owner fills it (Clear, AddWordSuggestion), places it
    ''' (PositionSuggestionForm) and shows it (RefreshSuggestionControl) without taking focus;
    ''' Activate moves the focus into the list. In the list: Enter, a double click or a hotkey 1-9
    ''' picks a word (OnWordSelected); Escape / Left (when so configured) / Right hand the focus
    ''' back (OnReturnToOwner); F1 asks for the word list definition (OnShowWordListDefinition);
    ''' the context menu also offers training (OnTrainingSelected). Moving through the list speaks
    ''' the word through SpeakMe.
    ''' </summary>
    Public Class WordPredictionSuggestions
        Inherits Form

        Private ReadOnly _list As New ListBox()
        ''' <summary>
        ''' Holds one entry per list item, kept in step with _list.Items by Clear and
        ''' AddWordSuggestion. List_DrawItem reads it by item index, so an item added to _list any
        ''' other way would have no colour entry.
        ''' </summary>
        Private ReadOnly _colors As New List(Of Color?)
        Private _maxVisibleWords As Integer = 10
        ''' <summary>
        ''' True only while PositionSuggestionForm assigns Location. This lets OnLocationChanged
        ''' tell a placement made by code from the user dragging the window.
        ''' </summary>
        Private _positioning As Boolean

        Public Event OnWordSelected(sender As Object, e As WordSelectedArgs)
        Public Event OnShowWordListDefinition(sender As Object, e As WordSelectedArgs)
        Public Event OnReturnToOwner(sender As Object, e As EventArgs)
        Public Event OnTrainingSelected(sender As Object, e As EventArgs)

        Public Property EscapeClosesFocusedList As Boolean = True
        Public Property LeftArrowActsLikeEscape As Boolean = True
        Public Property ShowWordSelectionHotKey As Boolean = True
        Public Property UseCtrlDownArrow As Boolean
        Public Property UnderOrAfterWordPositionOffset As Integer = 40
        Public Property PositionSetting As ControlPositionSetting = ControlPositionSetting.AtInsertionPoint
        Public Property FixedPositionLocation As Point
        ''' <summary>
        ''' PickWord sets this to True just before it speaks the picked word.
        ''' </summary>
        Public Property WaitOnNextSpeakWordRequest As Boolean
        Public Property SpeakMe As SpeakWordHandler
        ''' <summary>True once the user has moved the list while it stays at a fixed position.</summary>
        Public ReadOnly Property HasConfigurationChanges As Boolean

        Public Sub New()
            ' The form is a small always-on-top tool window. It stays out of the taskbar and is
            ' placed only by code.
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ShowInTaskbar = False
            TopMost = True
            ControlBox = False
            StartPosition = FormStartPosition.Manual
            _list.Dock = DockStyle.Fill
            ' With IntegralHeight off, the list fills the client height that SizeToWords sets
            ' (rows times ItemHeight) without snapping to whole rows.
            _list.IntegralHeight = False
            ' Owner drawing lets List_DrawItem paint each row's own background colour and its
            ' hotkey number prefix.
            _list.DrawMode = DrawMode.OwnerDrawFixed
            _list.BorderStyle = BorderStyle.None
            AddHandler _list.DrawItem, AddressOf List_DrawItem
            AddHandler _list.KeyDown, AddressOf List_KeyDown
            ' A double click picks the current selection. PickWord ignores -1 when nothing is
            ' selected.
            AddHandler _list.DoubleClick, Sub() PickWord(_list.SelectedIndex)
            AddHandler _list.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
            Dim menu As New ContextMenuStrip()
            menu.Items.Add("Word list definition", Nothing, Sub() RequestDefinition())
            menu.Items.Add("Train word prediction", Nothing, Sub() RaiseEvent OnTrainingSelected(Me, EventArgs.Empty))
            _list.ContextMenuStrip = menu
            Controls.Add(_list)
            ' SetFont also sets ItemHeight, which both sizing and placement depend on.
            SetFont("Arial", 12)
        End Sub

        ''' <summary>
        ''' Returning True means Show leaves the focus in the window being typed in. Activate is the
        ''' explicit way to move the focus into the list.
        ''' </summary>
        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return True
            End Get
        End Property

        Public Property MaxVisibleWords As Integer
            Get
                Return _maxVisibleWords
            End Get
            Set(value As Integer)
                ' Clamped so at least one row is shown; for example, 0 becomes 1.
                _maxVisibleWords = Math.Max(1, value)
            End Set
        End Property

        Public Property ConfiguredOpacity As Double
            Get
                Return Opacity
            End Get
            Set(value As Double)
                ' Clamped to 0.1 through 1.0, so a setting of 0 gives 0.1 and the list cannot
                ' become fully transparent this way.
                Opacity = Math.Max(0.1, Math.Min(1.0, value))
            End Set
        End Property

        Public Property ConfiguredBorder As Boolean
            Get
                Return FormBorderStyle <> FormBorderStyle.None
            End Get
            Set(value As Boolean)
                ' True restores the tool-window border and False removes it. The getter counts any
                ' style other than None as bordered.
                FormBorderStyle = If(value, FormBorderStyle.FixedToolWindow, FormBorderStyle.None)
            End Set
        End Property

        ''' <summary>True while the list holds the keyboard focus.</summary>
        Public ReadOnly Property IsActive As Boolean
            Get
                ' ActiveForm covers the case where the form itself is active but no control inside
                ' it reports the focus.
                Return Visible AndAlso (ContainsFocus OrElse Form.ActiveForm Is Me)
            End Get
        End Property

        Friend ReadOnly Property Words As List(Of String)
            Get
                ' Returns a fresh list of the items as strings, visible to the test assembly
                ' through InternalsVisibleTo.
                Return _list.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
            End Get
        End Property

        Public Sub Clear()
            _list.Items.Clear()
            _colors.Clear()
        End Sub

        ''' <summary>Adds a word (with an optional background colour) and counts it in index.</summary>
        Public Sub AddWordSuggestion(word As String, backColor As Color?, ByRef index As Integer)
            ' The colour is added before the word, so _colors already covers the new item's index
            ' whenever that item is drawn.
            _colors.Add(backColor)
            _list.Items.Add(word)
            ' The caller's counter goes up by one per word; starting from 0, three calls leave it
            ' at 3.
            index += 1
        End Sub

        Public Sub SetFont(fontName As String, fontSize As Single)
            ' An empty name or a non-positive size leaves the current font unchanged.
            If String.IsNullOrEmpty(fontName) OrElse fontSize <= 0 Then Return
            _list.Font = New Font(fontName, fontSize)
            ' Four pixels of padding are added to the font height for each row.
            _list.ItemHeight = _list.Font.Height + 4
        End Sub

        ''' <summary>
        ''' Places the list for a caret at screen point (x, y): at the caret, or offset under/after
        ''' the word, or at FixedPositionLocation. keepOnScreen pulls it inside the screen.
        ''' </summary>
        Public Sub PositionSuggestionForm(x As Integer, y As Integer, keepOnScreen As Boolean)
            ' Sizing comes first because the keepOnScreen clamping below uses the new Width and
            ' Height.
            SizeToWords()
            Dim p As Point
            Select Case PositionSetting
                Case ControlPositionSetting.FixedPosition
                    p = FixedPositionLocation
                Case ControlPositionSetting.UnderOrAfterWord
                    p = New Point(x, y + UnderOrAfterWordPositionOffset)
                Case Else
                    p = New Point(x, y + _list.ItemHeight)
            End Select
            If keepOnScreen Then
                ' The screen is chosen from the caret point, so the list stays on the caret's
                ' monitor. Example: with the working area's right edge at 1920 and Width 200, p.X
                ' 1850 becomes 1720.
                Dim area = Screen.FromPoint(New Point(x, y)).WorkingArea
                p.X = Math.Max(area.Left, Math.Min(p.X, area.Right - Width))
                p.Y = Math.Max(area.Top, Math.Min(p.Y, area.Bottom - Height))
            End If
            _positioning = True
            Location = p
            _positioning = False
        End Sub

        ''' <summary>Shows the list (without taking focus) when it holds words, hides it otherwise.</summary>
        Public Sub RefreshSuggestionControl()
            ' The height is recomputed each time; for example, 14 words with MaxVisibleWords 10
            ' give 10 rows, and the rest are reached by scrolling.
            SizeToWords()
            If _list.Items.Count = 0 Then
                Hide()
            Else
                If Not Visible Then
                    ' Mono focuses a form's first control whenever it is shown: the focus is handed back
                    Dim focused As Control = FocusedIn(Application.OpenForms)
                    Show()
                    If focused IsNot Nothing Then focused.Focus()
                End If
                _list.Invalidate()
            End If
        End Sub

        ''' <summary>The innermost of the controls (and their children) that holds the focus, or Nothing.</summary>
        Private Shared Function FocusedIn(controls As IEnumerable) As Control
            For Each c As Control In controls
                ' Returns the deepest descendant holding the focus, and falls back to c itself
                ' when none of its children does.
                If c.ContainsFocus Then Return If(FocusedIn(c.Controls), c)
            Next
            Return Nothing
        End Function

        ''' <summary>Moves the focus into the list, first word selected.</summary>
        Public Overloads Sub Activate()
            ' With no words there is nothing to select, so the focus stays where it is.
            If _list.Items.Count = 0 Then Return
            If Not Visible Then Show()
            ' This explicit activation is needed because ShowWithoutActivation keeps Show from
            ' activating the form.
            MyBase.Activate()
            _list.Focus()
            ' Setting the index raises SelectedIndexChanged now that the list is active, so the
            ' first word is spoken.
            If _list.SelectedIndex < 0 Then _list.SelectedIndex = 0
        End Sub

        Private Sub SizeToWords()
            ' At least one row is kept, so even an empty list has the height of one item.
            Dim rows = Math.Max(1, Math.Min(_list.Items.Count, _maxVisibleWords))
            Dim w = 80
            For Each item As Object In _list.Items
                ' Every item is measured with the prefix of index 0, plus 24 pixels of margin, and
                ' the width never goes below 80.
                w = Math.Max(w, TextRenderer.MeasureText(HotKeyPrefix(0) & CStr(item), _list.Font).Width + 24)
            Next
            ClientSize = New Size(w, rows * _list.ItemHeight)
        End Sub

        Private Function HotKeyPrefix(index As Integer) As String
            ' Only the first nine rows get a number, matching keys 1 to 9: index 0 shows "1  ",
            ' and index 9 onwards shows none.
            If ShowWordSelectionHotKey AndAlso index < 9 Then Return (index + 1).ToString() & "  "
            Return ""
        End Function

        Private Sub List_DrawItem(sender As Object, e As DrawItemEventArgs)
            If e.Index < 0 Then Return
            Dim back = _colors(e.Index)
            Dim selected = (e.State And DrawItemState.Selected) <> 0
            ' Selected rows use the system highlight background, so the selection stays visible
            ' over custom colours.
            If back.HasValue AndAlso Not selected Then
                Using b As New SolidBrush(back.Value)
                    e.Graphics.FillRectangle(b, e.Bounds)
                End Using
            Else
                e.DrawBackground()
            End If
            TextRenderer.DrawText(e.Graphics, HotKeyPrefix(e.Index) & CStr(_list.Items(e.Index)), e.Font, e.Bounds,
                                  If(selected, SystemColors.HighlightText, _list.ForeColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            e.DrawFocusRectangle()
        End Sub

        Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
            ' Speaking only while IsActive keeps selection changes made while another window has
            ' the focus silent.
            If SpeakMe IsNot Nothing AndAlso _list.SelectedIndex >= 0 AndAlso IsActive Then SpeakMe.Invoke(CStr(_list.SelectedItem))
        End Sub

        ''' <summary>
        ''' Friend so tests can feed key events directly; List_KeyDown only forwards to it.
        ''' </summary>
        Friend Sub HandleKey(e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    PickWord(_list.SelectedIndex)
                Case Keys.D1 To Keys.D9, Keys.NumPad1 To Keys.NumPad9
                    If Not ShowWordSelectionHotKey Then Return
                    ' NumPad codes lie above the digit-row codes, so the first test picks the
                    ' base. NumPad3 gives index 2 and D1 gives 0, and PickWord ignores an index
                    ' past the last word.
                    PickWord(If(e.KeyCode >= Keys.NumPad1, e.KeyCode - Keys.NumPad1, e.KeyCode - Keys.D1))
                Case Keys.Escape
                    If Not EscapeClosesFocusedList Then Return
                    ReturnToOwner()
                Case Keys.Left
                    If Not LeftArrowActsLikeEscape Then Return
                    ReturnToOwner()
                Case Keys.Right
                    ReturnToOwner()
                Case Keys.F1
                    RequestDefinition()
                Case Else
                    ' Unhandled keys return before being marked, so Up, Down and the rest keep the
                    ' list's normal behaviour.
                    Return
            End Select
            ' Marking the key handled and suppressing its key press keeps the ListBox from also
            ' acting on it.
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub List_KeyDown(sender As Object, e As KeyEventArgs)
            HandleKey(e)
        End Sub

        Private Sub PickWord(index As Integer)
            If index < 0 OrElse index >= _list.Items.Count Then Return
            Dim word = CStr(_list.Items(index))
            If SpeakMe IsNot Nothing Then
                ' The flag is set before SpeakMe runs, so the handler already sees it as True.
                WaitOnNextSpeakWordRequest = True
                SpeakMe.Invoke(word)
            End If
            ' The list is hidden before the event is raised, so OnWordSelected handlers see it
            ' already hidden.
            Hide()
            RaiseEvent OnWordSelected(Me, New WordSelectedArgs(word))
        End Sub

        Private Sub ReturnToOwner()
            ' Hidden before the owner is told, matching the order in PickWord.
            Hide()
            RaiseEvent OnReturnToOwner(Me, EventArgs.Empty)
        End Sub

        Private Sub RequestDefinition()
            ' With nothing selected there is no word to ask about, so no event is raised.
            If _list.SelectedIndex < 0 Then Return
            RaiseEvent OnShowWordListDefinition(Me, New WordSelectedArgs(CStr(_list.SelectedItem)))
        End Sub

        Protected Overrides Sub OnLocationChanged(e As EventArgs)
            MyBase.OnLocationChanged(e)
            ' Only a move the user makes while the list is shown at a fixed position counts. Such
            ' a move is stored as the new FixedPositionLocation and flags a configuration change.
            If Not _positioning AndAlso Visible AndAlso PositionSetting = ControlPositionSetting.FixedPosition AndAlso Location <> FixedPositionLocation Then
                FixedPositionLocation = Location
                _HasConfigurationChanges = True
            End If
        End Sub

        ''' <summary>Closing by the user only hides the list; the owner keeps reusing it.</summary>
        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
            ' Other close reasons, such as application exit, are not cancelled and close the form.
            MyBase.OnFormClosing(e)
        End Sub
    End Class

End Namespace
