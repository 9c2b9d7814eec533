' A user control for entering a reference date in one of four layouts (a single date, a month
' range, a year range, or a day range within one month) and turning it into a compact year-first
' digit string. The format combo box drives the layout: changing it hides every child control,
' places and shows the subset listed for that format in _requiredControlsMap, sets the separator
' labels and gives empty boxes gray letter prompts. SetDate splits a stored string back into the
' boxes and selects its format. ValidateAndGetControlValue reads the boxes, checks them, and on
' success writes a string such as 20230415; on failure it shows a message and flags the combo box.
' The masked boxes switch between gray hint prompts when idle and underscore prompts while being
' edited, and they zero-pad their text on leaving.
Imports System.ComponentModel

Public Class ReferenceDateEntryControl

    ''' <summary>
    ''' Each format string has three roles: combo box item text, key into _requiredControlsMap, and,
    ''' once split on '-' and '/', the source of each box's prompt letter.
    ''' </summary>
    Public Const STANDARD_DATE_FORMAT As String = "MM/DD/YYYY"
    Public Const MONTH_SPAN_DATE_FORMAT As String = "MM-MM/YYYY"
    Public Const YEAR_SPAN_DATE_FORMAT As String = "YYYY-YYYY"
    Public Const DAY_SPAN_DATE_FORMAT As String = "MM/DD-DD/YYYY"

    ' Ensure the standard is in position [0]
    Public Shared ReadOnly CurrentSupportedDateFormats As String() = {STANDARD_DATE_FORMAT,
                                               MONTH_SPAN_DATE_FORMAT,
                                               YEAR_SPAN_DATE_FORMAT, DAY_SPAN_DATE_FORMAT}

    ''' <summary>
    ''' For each format, the controls to show, in left-to-right order. ConfigureControls places each
    ''' control just right of the one before it, so list order is screen order.
    ''' </summary>
    Private _requiredControlsMap As Dictionary(Of String, List(Of Control))
    Public Property Description As String

    Public Sub New()
        InitializeComponent()

        ' The year-span list reuses _edit2Label as the '-' between start and end year. The
        ' day-span list puts _edit3Label ('-') between the two day boxes and _edit2Label ('/')
        ' before the year, giving MM/DD-DD/YYYY.
        Me._requiredControlsMap = New Dictionary(Of String, List(Of Control)) From
            {{STANDARD_DATE_FORMAT,
              New List(Of Control) From {Me._edit1MaskedTextBox, Me._edit1Label,
                  Me._edit2MaskedTextBox, Me._edit2Label, Me._yearMaskedTextBox,
                  Me._entryFormatComboBox}},
             {MONTH_SPAN_DATE_FORMAT,
              New List(Of Control) From {Me._edit1MaskedTextBox, Me._edit1Label,
                  Me._edit2MaskedTextBox, Me._edit2Label, Me._yearMaskedTextBox,
                  Me._entryFormatComboBox}},
             {YEAR_SPAN_DATE_FORMAT,
              New List(Of Control) From {Me._yearStartSpanMaskedTextBox, Me._edit2Label,
                  Me._yearMaskedTextBox, Me._entryFormatComboBox}},
             {DAY_SPAN_DATE_FORMAT,
              New List(Of Control) From {Me._edit1MaskedTextBox, Me._edit1Label,
                  Me._edit2MaskedTextBox, Me._edit3Label, Me._edit3MaskedTextBox, Me._edit2Label, Me._yearMaskedTextBox,
                  Me._entryFormatComboBox}}
            }

        ' Items are added in array order, so item index 0 is the standard format that Clear
        ' selects.
        For Each format As String In CurrentSupportedDateFormats
            Me._entryFormatComboBox.Items.Add(format)
        Next

        LoadDesignerText()

        ' Clear must run after the items exist, because it selects index 0 and the prompt setup
        ' reads SelectedItem.
        Clear()
    End Sub


#Region "Public Interface"

    ''' <summary>
    ''' Empties every box, hidden ones included, and returns to the standard format.
    ''' </summary>
    Public Sub Clear()
        Me._edit1MaskedTextBox.Clear()
        Me._edit2MaskedTextBox.Clear()
        Me._edit3MaskedTextBox.Clear()
        Me._yearMaskedTextBox.Clear()
        Me._yearStartSpanMaskedTextBox.Clear()
        ' A change of selection goes through SelectedIndexChanged, which lays out the standard
        ' controls. The call below then re-applies gray prompts to the now-empty boxes.
        Me._entryFormatComboBox.SelectedIndex = 0

        Me.SetInitialEditBoxConfiguration()
    End Sub

    ' wrapper for the localised method - the VB_build keeps making the return string as "ByVal dataStore as string" which is NOT what we want
    Public Function ValidateAndGetControlValue(ByRef dataStore As String, ByRef formatStore As String, Optional ignoreBlankDate As Boolean = False) As String
        ' Passes both ByRef stores straight through, so the caller sees the same updates. The
        ' Boolean outcome is returned in its string form, "True" or "False".
        Return ValidateDateControlsAndUpdateDataStore(dataStore, formatStore, ignoreBlankDate)
    End Function

    ''' <summary>
    ''' Expects the year-first digit string that validation stores, e.g. 20230415 for the standard
    ''' format. format is ByRef, so an empty one is also replaced by the standard format in the
    ''' caller's variable.
    ''' </summary>
    Public Sub SetDate(ByRef dateString As String, ByRef format As String)
        If String.IsNullOrEmpty(format) Then format = STANDARD_DATE_FORMAT
        Const YYYYMMDDLength As Integer = 8

        ' Right-padding with spaces keeps the fixed Substring calls below in range: eight
        ' characters for most formats, ten for the day span. A year-only value such as 2023
        ' becomes "2023    ", so the first two boxes receive spaces.
        Dim dt As String = dateString.PadRight(If(Equals(format, DAY_SPAN_DATE_FORMAT), YYYYMMDDLength + 2, YYYYMMDDLength))

        Me._yearMaskedTextBox.Text = dt.Substring(0, 4)
        ' For the year span the stored order is end year, then start year: 20232020 puts 2023 in
        ' the year box and 2020 in the start box.
        If Equals(format, YEAR_SPAN_DATE_FORMAT) Then
            Me._yearStartSpanMaskedTextBox.Text = dt.Substring(4)
        Else
            ' Characters 4-5 and 6-7 feed the first two boxes: month and day, start and end month,
            ' or month and start day, depending on format. Characters 8-9 are the end day of the
            ' day span.
            Dim edit1Str As String = dt.Substring(4, 2)
            If Not String.IsNullOrEmpty(edit1Str) Then edit1Str = edit1Str.PadLeft(2, "0"c)
            Me._edit1MaskedTextBox.Text = edit1Str
            Dim edit2Str As String = dt.Substring(6, 2)
            If Not String.IsNullOrEmpty(edit2Str) Then edit2Str = edit2Str.PadLeft(2, "0"c)
            Me._edit2MaskedTextBox.Text = edit2Str
            If Equals(format, DAY_SPAN_DATE_FORMAT) Then
                Dim edit3Str As String = dt.Substring(8, 2)
                If Not String.IsNullOrEmpty(edit3Str) Then edit3Str = edit3Str.PadLeft(2, "0"c)
                Me._edit3MaskedTextBox.Text = edit3Str
            End If
        End If
        ' FindString matches the first item that begins with the text. The four formats differ
        ' before their ends, so each one finds its own item.
        Dim index As Integer = Me._entryFormatComboBox.FindString(format)
        Me._entryFormatComboBox.SelectedIndex = index

        ' Boxes just filled turn black; boxes left empty keep gray prompts.
        Me.SetInitialEditBoxConfiguration()

    End Sub

#End Region


#Region "Non-Public Interface"

    Private Sub LoadDesignerText()
        Me._toolTip.SetToolTip(Me._entryFormatComboBox, GetMsg(10613))
    End Sub

    ''' <summary>
    ''' Returns True when the entry is acceptable. formatStore always receives the selected format,
    ''' but dateStore is written only on success or on the blank-date shortcut, so a failed call
    ''' leaves the caller's previous value in place.
    ''' </summary>
    Private Function ValidateDateControlsAndUpdateDataStore(ByRef dateStore As String, ByRef formatStore As String, Optional ignoreBlankDate As Boolean = False) As Boolean
        Dim month As Boolean = False
        Dim day As Boolean = False
        Dim year As Boolean = False
        Dim currentError As String = String.Empty

        ' Removes any error icon left by a previous failed call.
        Me._errorProvider.Clear()

        formatStore = Me._entryFormatComboBox.SelectedItem.ToString()

        Dim date1 As DateTime
        ' An empty box becomes "00" and a single digit gains a leading zero ("4" becomes "04"), so
        ' from here on "00" means not entered.
        Dim edit1Str As String = Me._edit1MaskedTextBox.Text.PadLeft(2, "0"c)
        Dim edit2Str As String = Me._edit2MaskedTextBox.Text.PadLeft(2, "0"c)
        Dim edit3Str As String = Me._edit3MaskedTextBox.Text.PadLeft(2, "0"c)
        Dim yearStartSpanStr As String = Me._yearStartSpanMaskedTextBox.Text.Trim
        Dim yearStr As String = Me._yearMaskedTextBox.Text.Trim

        ' Create the base string for processing. This is the minumum we must always have.
        Dim dateString As String
        Try
            dateString = $"{edit1Str}/{edit2Str}/{yearStr}"

            ' If necessary, allow completely unpopulated MMDDYYYY
            If ignoreBlankDate AndAlso String.Equals(dateString, "00/00/", StringComparison.OrdinalIgnoreCase) Then
                ' Reached only when the first two boxes are empty or zero and the year is blank.
                ' formatStore has already been set.
                dateStore = String.Empty
                Return True
            End If

            ' Now choose the "month" or "day" to build on.

            month = dateString.StartsWith("00/")
            ' month flags the first box as empty and day flags the second. "/00/" can only come
            ' from the second box. Empty parts are then replaced by 01, so 04/00/2023 is checked
            ' as 04/01/2023.
            day = dateString.Contains("/00/")
            ' True when the format is not the day span or the third box is empty or "00"; such
            ' parts are left out of the stored string.
            year = Not Equals(formatStore, DAY_SPAN_DATE_FORMAT) OrElse Equals(edit3Str, "00")

            ' Commence processing. If the date string is zero-width then change the 0's to valid'ish' numbers
            ' (Note - If '00' is in the year field then clobbering the month and day with 01 will still result in an "Incorrectly formed year" error. It can't be avoided...!)

            If month Or day Then dateString = dateString.Replace("00/", "01/")

            ' Month span: both boxes are months and each must be 1-12. Int16.Parse("00") gives 0,
            ' so an empty box fails. With 13 and an empty second box, both messages are joined on
            ' separate lines. The date is then rebuilt as January 1 so that only the year is
            ' tested.
            If Equals(formatStore, MONTH_SPAN_DATE_FORMAT) Then
                Dim validateValue As Int16 = -1
                validateValue = Int16.Parse(edit1Str)
                If validateValue < 1 OrElse validateValue > 12 Then
                    currentError = GetMsg(10614)
                End If
                validateValue = Int16.Parse(edit2Str)
                If validateValue < 1 OrElse validateValue > 12 Then
                    currentError = $"{If(String.IsNullOrEmpty(currentError), String.Empty, currentError & Environment.NewLine)}{GetMsg(10631)}"
                End If

                dateString = $"01/01/{yearStr}"
            End If

            ' Throws for an impossible day or month, such as 02/30/2023. The catch below turns
            ' that into the general message.
            date1 = CreateDateTimeFromDateString(dateString)
            ' The year must lie between 1000 and the current year, inclusive. This assignment
            ' replaces any message collected so far.
            If date1.Year > DateTime.Now.Year OrElse date1.Year < 1000 Then
                currentError = GetMsg(10615)
            End If

            ' Year span: the start year is tested the same way. The flags are then set so the
            ' stored string is the end year followed by the start year, so 2020-2023 is stored as
            ' 20232020.
            If Equals(formatStore, YEAR_SPAN_DATE_FORMAT) Then
                ' Validate the start date
                Dim startDateString As String = $"01/01/{yearStartSpanStr}"
                date1 = CreateDateTimeFromDateString(startDateString)
                If date1.Year > DateTime.Now.Year OrElse date1.Year < 1000 Then
                    currentError = GetMsg(10615)
                End If

                ' day drops edit2Str, and the year flag (always true outside the day span) drops
                ' edit3Str, leaving only the two years.
                day = True
                month = False
                edit1Str = yearStartSpanStr
            End If

            ' Standard format doesn't allow for empty entries
            If Equals(formatStore, STANDARD_DATE_FORMAT) AndAlso (month And Not day) Then
                ' Standard format accepts a missing day (04/--/2023 is stored as 202304) or both
                ' parts missing (2023), but not a day without a month.
                currentError = GetMsg(10616)
            End If

            If Equals(formatStore, DAY_SPAN_DATE_FORMAT) Then
                ' Day span needs the month, start day and end day; any empty one raises the error.
                ' Otherwise the end day is checked as a real date: 02/10-31/2023 fails because
                ' 02/31/2023 throws.
                If Not (Not month AndAlso Not day) OrElse year Then
                    currentError = GetMsg(10637)
                Else
                    Dim end_day As String = $"{edit1Str}/{edit3Str}/{yearStr}"
                    date1 = CreateDateTimeFromDateString(end_day)
                End If
            End If

            If String.IsNullOrEmpty(currentError) Then
                ' The year comes first, followed by each box not flagged empty. Standard
                ' 04/15/2023 gives 20230415, month span 03-06/2023 gives 20230306, and day span
                ' 04/10-12/2023 gives 2023041012.
                Dim storeDateString As String = $"{yearStr}{If(month, String.Empty, edit1Str)}{If(day, String.Empty, edit2Str)}{If(year, String.Empty, edit3Str)}"
                dateStore = storeDateString
            End If

        Catch ex As Exception
            ' Any failure inside the block, such as non-numeric text or an impossible date, ends
            ' here with one general message.
            currentError = GetMsg(10617)
        End Try

        ' The message is prefixed with Description, shown through ttsModule.DALNELIOBox and
        ' attached to the combo box by the error provider.
        If Not String.IsNullOrEmpty(currentError) Then
            currentError = $"{Description}: {currentError}"
            Dim response As String = String.Empty
            Dim seconds As Integer = MB_OK
            Dim j_buttons As Integer = MB_ICONEXCLAMATION
            Dim blnFromPropertyGrid As Boolean = False
            ttsModule.DALNELIOBox(currentError, response, seconds, j_buttons, blnFromPropertyGrid, 0)
            Me._errorProvider.SetError(Me._entryFormatComboBox, currentError)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Expects month/day/year separated by '/'. Empty or non-numeric parts make CInt throw, and
    ''' out-of-range values make the DateTime constructor throw; the caller's catch handles both.
    ''' </summary>
    Private Function CreateDateTimeFromDateString(ByVal dts As String) As DateTime
        If String.IsNullOrEmpty(dts) Then
            Throw New ArgumentException("The provided date string must be populated and correctly formatted.")
        End If

        Dim matches As String() = dts.Split("/"c)
        If matches.Length <> 3 Then
            Throw New ArgumentException($"The provided date string '{dts}' is incorrectly formed - it should be MM/DD/YYYY.")
        End If

        Return New DateTime(CInt(matches(2)), CInt(matches(0)), CInt(matches(1)))
    End Function

#End Region

#Region "Implementation"


    ''' <summary>
    ''' Runs on focus and on clicks. Switches the box to editing mode for as long as the user works
    ''' in it.
    ''' </summary>
    Private Sub _maskedTextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles _edit1MaskedTextBox.MouseClick, _edit1MaskedTextBox.Enter, _edit2MaskedTextBox.MouseClick, _edit2MaskedTextBox.Enter, _edit3MaskedTextBox.MouseClick, _edit3MaskedTextBox.Enter, _yearMaskedTextBox.Enter, _yearMaskedTextBox.MouseClick, _yearStartSpanMaskedTextBox.MouseClick, _yearStartSpanMaskedTextBox.Enter
        Dim textBoxControl As MaskedTextBox = CType(sender, MaskedTextBox)
        If textBoxControl Is Nothing Then Return

        ' NOTE - Calling SetMaskTextBoxConfiguration with [False] turn OFF the prompt and sets the edit point to the begining of the field
        SetMaskTextBoxConfiguration(textBoxControl, False, Me._entryFormatComboBox.SelectedItem.ToString())
    End Sub

    Private Sub _maskedTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _edit1MaskedTextBox.Leave, _edit2MaskedTextBox.Leave, _edit3MaskedTextBox.Leave, _yearMaskedTextBox.Leave, _yearStartSpanMaskedTextBox.Leave
        Dim textBoxControl As MaskedTextBox = CType(sender, MaskedTextBox)
        If textBoxControl Is Nothing Then Return

        If Not String.IsNullOrEmpty(textBoxControl.Text) Then
            ' Width is 4 for the year box and 2 for every other box. For example, 7 becomes 07,
            ' and 23 in the year box becomes 0023.
            Dim padAmount As Integer = (If(textBoxControl.Equals(_yearMaskedTextBox), 4, 2)) - textBoxControl.Text.Length
            If padAmount > 0 Then
                textBoxControl.Text = $"{New String("0"c, padAmount)}{textBoxControl.Text}"
            End If
        End If

        ' NOTE - Calling SetMaskTextBoxConfiguration with [True] turn ON the prompt and displays the prompt character
        SetMaskTextBoxConfiguration(textBoxControl, True, Me._entryFormatComboBox.SelectedItem.ToString())
    End Sub

    ''' <summary>
    ''' ConfigureControls must run first, so that prompts, labels and focus apply to the layout for
    ''' the new format.
    ''' </summary>
    Private Sub _entryFormatComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _entryFormatComboBox.SelectedIndexChanged
        Me.ConfigureControls()
        Me.SetInitialEditBoxConfiguration()

        ' '-' separates the two months of MM-MM and the two years of YYYY-YYYY, and '/' is used
        ' otherwise. _edit3Label is shown only in the day span, where it separates the two days.
        Me._edit1Label.Text = If(Equals(Me._entryFormatComboBox.SelectedItem.ToString(), MONTH_SPAN_DATE_FORMAT), "-", "/")
        Me._edit2Label.Text = If(Equals(Me._entryFormatComboBox.SelectedItem.ToString(), YEAR_SPAN_DATE_FORMAT), "-", "/")
        Me._edit3Label.Text = "-"

        ' Focus goes to the first entry box of the new layout, and its Enter handler switches that
        ' box to editing mode.
        If Equals(Me._entryFormatComboBox.SelectedItem.ToString(), YEAR_SPAN_DATE_FORMAT) Then
            Me._yearStartSpanMaskedTextBox.Focus()
        Else
            Me._edit1MaskedTextBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Puts every box into hint mode for the current format, hidden ones included. Gray prompts
    ''' show only on the empty ones.
    ''' </summary>
    Private Sub SetInitialEditBoxConfiguration()
        ' Called manually and automatically (via. combobox SelectedIndexChanged event)
        Dim format As String = _entryFormatComboBox.SelectedItem.ToString()

        SetMaskTextBoxConfiguration(Me._edit1MaskedTextBox, True, format)
        SetMaskTextBoxConfiguration(Me._edit2MaskedTextBox, True, format)
        SetMaskTextBoxConfiguration(Me._edit3MaskedTextBox, True, format)
        SetMaskTextBoxConfiguration(Me._yearMaskedTextBox, True, format)
        SetMaskTextBoxConfiguration(Me._yearStartSpanMaskedTextBox, True, format)
    End Sub

    Private Sub ConfigureControls()
        Dim selectedFormatStr As String = Me._entryFormatComboBox.SelectedItem.ToString()

        ' Hides only direct children of this control.
        For Each ctrl As Control In Me.Controls
            ctrl.Visible = False
        Next

        ' An unknown format throws after everything has already been hidden.
        If Not Me._requiredControlsMap.ContainsKey(selectedFormatStr) Then
            Throw New InvalidOperationException($"An unsupported format is being used to configure edit controls : {selectedFormatStr}")
        End If

        ' The first listed control keeps its designer position. Each later one moves to one pixel
        ' past the right edge of the one before and keeps its own Y. A first control at X=10 with
        ' width 30 puts the next at X=41.
        Dim prevCtrl As Control = Me._requiredControlsMap(selectedFormatStr)(0)

        For i As Integer = 1 To Me._requiredControlsMap(selectedFormatStr).Count - 1
            Dim ctrl As Control = Me._requiredControlsMap(selectedFormatStr)(i)
            Dim ctrlLocation As New Point(ctrl.Location)
            ctrlLocation.X = prevCtrl.Location.X + prevCtrl.Size.Width + 1
            ctrl.Location = ctrlLocation
            prevCtrl = ctrl
        Next

        ' Make the required controls visible last to avoid flickering
        For Each ctrl As Control In Me._requiredControlsMap(selectedFormatStr)
            ctrl.Visible = True
        Next
    End Sub

    ''' <summary>
    ''' useInitial True applies hint mode; False applies editing mode.
    ''' </summary>
    Private Sub SetMaskTextBoxConfiguration(ByRef mtb As MaskedTextBox, ByVal useInitial As Boolean, ByVal format As String)
        If mtb Is Nothing Then
            Throw New ArgumentException("The MaskedTextBox control cannot be null.", NameOf(mtb))
        End If

        If useInitial Then
            If String.IsNullOrEmpty(format) Then
                Throw New ArgumentException("The format string cannot be null.", NameOf(format))
            End If

            If Not CurrentSupportedDateFormats.Contains(format) Then
                Throw New ArgumentException($"An unknown format as been requested {format}")
            End If

            Dim elements As String() = Nothing
            ' Turning '-' into '/' splits each format into its parts: MM/DD/YYYY and MM-MM/YYYY
            ' give three, YYYY-YYYY gives two, and MM/DD-DD/YYYY gives four.
            Dim date_format As String = format.Replace("-"c, "/"c)
            elements = date_format.Split("/"c)
            If elements.Count > 4 OrElse elements.Count < 2 Then
                Throw New ArgumentException("The format string must have two, three or four elements separated by '-' or '/' characters.", NameOf(format))
            End If

            ' Only set the PromptChar etc. using the format if the ctrl.Text is empty. This indicates that the user-clicks etc. at the beginning
            ' of the control and the Enter event handler fires. Once anything is put in the control, the format we get passed in [format] doesn't change. 

            ' So, if the user clicks at the beginning when the control is empty all is well. If the user clicks in the middle of a partially populated control this Boolean
            ' protects the edit in progress. This logic presents the best outcome for users at the expense of a little bad cleanliness of code.
            If String.IsNullOrEmpty(mtb.Text) Then
                ' Each box's prompt char is the first letter of its matching part, so an empty
                ' standard layout shows M, D and Y prompts. Boxes the format does not use keep
                ' their earlier prompt.
                If Equals(format, YEAR_SPAN_DATE_FORMAT) Then
                    If mtb.Equals(Me._yearStartSpanMaskedTextBox) Then mtb.PromptChar = CChar(elements(0).Substring(0, 1))
                    If mtb.Equals(Me._yearMaskedTextBox) Then mtb.PromptChar = CChar(elements(1).Substring(0, 1))
                ElseIf Equals(format, DAY_SPAN_DATE_FORMAT) Then
                    If mtb.Equals(Me._edit1MaskedTextBox) Then mtb.PromptChar = CChar(elements(0).Substring(0, 1))
                    If mtb.Equals(Me._edit2MaskedTextBox) Then mtb.PromptChar = CChar(elements(1).Substring(0, 1))
                    If mtb.Equals(Me._edit3MaskedTextBox) Then mtb.PromptChar = CChar(elements(2).Substring(0, 1))
                    If mtb.Equals(Me._yearMaskedTextBox) Then mtb.PromptChar = CChar(elements(3).Substring(0, 1))
                Else
                    If mtb.Equals(Me._edit1MaskedTextBox) Then mtb.PromptChar = CChar(elements(0).Substring(0, 1))
                    If mtb.Equals(Me._edit2MaskedTextBox) Then mtb.PromptChar = CChar(elements(1).Substring(0, 1))
                    If mtb.Equals(Me._yearMaskedTextBox) Then mtb.PromptChar = CChar(elements(2).Substring(0, 1))
                End If
                ' Gray marks a box that still shows hints; a box with text is black.
                mtb.ForeColor = Color.Gray
            Else
                mtb.ForeColor = Color.Black
            End If

        Else
            ' Editing mode sets an underscore prompt and black text, repaints the box, and places
            ' the caret at the start when the box is empty.
            mtb.PromptChar = "_"c
            mtb.ForeColor = Color.Black
            mtb.Refresh()
            If String.IsNullOrEmpty(mtb.Text) Then
                mtb.SelectionStart = 0
            End If
        End If

    End Sub

#End Region

End Class
