' Lets the user set the scan area height and width, which are stored as bottom and right margins
' on captureModule.imgCapAct. On load, the form reads the scanner's physical size and shortens it
' to about two decimals. It then shows the current area, which is that size minus each margin, in
' the units chosen by gRulerUnits. OK turns centimetre entries back into inches and checks each
' one through ValidateInchValue. It then writes each margin as size minus entry, which reverses
' the load step.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmScanArea
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the entries after conversion to inches, between validation and margin assignment.
    ''' ValidateInchValue takes them ByVal, so the margins use the unshortened value.
    ''' </summary>
    Private tempHeight As Double
    Private tempWidth As Double
    ''' <summary>
    ''' Only the load handler sets these, after the availability check. They serve as the upper
    ''' bound in validation, as the default-button values and as the base for the margins.
    ''' </summary>
    Dim ScannerMaxHeight As Double
    Dim ScannerMaxWidth As Double

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdDefaultHeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultHeight.Click
        ' Resets the box to the full physical height, shown in the current ruler units.
        txtHeight.Text = SADisplayUnits(ScannerMaxHeight)
    End Sub

    Private Sub cmdDefaultWidth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultWidth.Click
        txtWidth.Text = SADisplayUnits(ScannerMaxWidth)
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/scan_menu/db_scan_page_size")
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo ErrorHandler


        Dim m_Title, m_Message As String
        Dim lDefault As Integer
        Dim lStyle As Integer
        Dim blnCancel As Boolean


        ' Only the first non-numeric box is reported. Its whole text is selected so the user can
        ' retype it.
        If Not IsNumeric(txtHeight.Text) Then
            m_Message = GetMsg(8113) 'enter valid number
            m_Title = ""
            lDefault = MB_OK
            lStyle = MB_ICONERROR
            blnCancel = False
            DALNELIOBox(m_Message, m_Title, lDefault, lStyle, blnCancel, Me.Handle.ToInt32())
            txtHeight.Focus()
            txtHeight.SelectionStart = 0
            txtHeight.SelectionLength = Len(txtHeight.Text)
            Exit Sub
        ElseIf Not IsNumeric(txtWidth.Text) Then
            m_Message = GetMsg(8113) 'enter valid number string
            m_Title = ""
            lStyle = MB_ICONERROR
            lDefault = MB_OK
            blnCancel = False

            DALNELIOBox(m_Message, m_Title, lDefault, lStyle, blnCancel, Me.Handle.ToInt32())
            txtWidth.Focus()
            txtWidth.SelectionStart = 0
            txtWidth.SelectionLength = Len(txtWidth.Text)
            Exit Sub
        End If

        tempHeight = txtHeight.Text
        ' With gRulerUnits 1 the entry is in centimetres. For example, 21 becomes 21 / 2.54 =
        ' 8.2677 before it is compared with the inch maximum.
        If gRulerUnits = 1 And IsNumeric(tempHeight) Then
            tempHeight = tempHeight / 2.54
        End If
        If Not ValidateInchValue(tempHeight, ScannerMaxHeight, txtHeight) Then
            Exit Sub
        End If


        tempWidth = txtWidth.Text
        If gRulerUnits = 1 And IsNumeric(tempWidth) Then
            tempWidth = tempWidth / 2.54
        End If
        If Not ValidateInchValue(tempWidth, ScannerMaxWidth, txtWidth) Then
            Exit Sub
        End If

        With captureModule.imgCapAct
            ' Margins are stored rather than sizes. With a maximum of 11.69 and an entry of
            ' 8.2677, the bottom margin is 3.4223. The load handler subtracts the margin again to
            ' recover the size.
            .BottomMargin = (ScannerMaxHeight - tempHeight)
            .RightMargin = (ScannerMaxWidth - tempWidth)
        End With

        Me.Close()
        Exit Sub


ErrorHandler:
        ' Read before Assert, whose own On Error clears Err.
        m_Message = Err.Description
        Assert((False), "frmScanSrea: cmdOK_Click")
        DALNELIOBox(m_Message, "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32())
        Exit Sub
    End Sub
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(8115)

        cmdHelp.Text = GetMsg(1002)
        cmdDefaultHeight.Text = GetMsg(8110)
        cmdDefaultWidth.Text = GetMsg(8110)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)

        lblHeight.Text = GetMsg(8111)
        lblWidth.Text = GetMsg(8112)

        ToolTip1.SetToolTip(cmdDefaultHeight, GetMsg(8116))
        ToolTip1.SetToolTip(cmdDefaultWidth, GetMsg(8117))
        ToolTip1.SetToolTip(txtHeight, GetMsg(8118))
        ToolTip1.SetToolTip(txtWidth, GetMsg(8119))
        ToolTip1.SetToolTip(cmdCancel, GetMsg(7652))
        ToolTip1.SetToolTip(cmdOK, GetMsg(8249))
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmScanArea_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        LoadDesignerText()

        ' Scanner setup runs here only when boolScannerInitialized is not set, and it comes before
        ' the availability check reads from the scanner.
        If Not boolScannerInitialized Then
            FirstScannerInit()
        End If

        Dim CurHgt, CurWid As Double
        ' When no scanner is available, the handler returns before the maximums are set. They stay
        ' at zero, and this handler does not fill the text boxes.
        If Not ScannerAvailable() Then
            DALNELIOBox(GetMsg(1146), "NADANADA", MB_OK, -1, False, 0)
            Exit Sub
        End If
        With captureModule.imgCapAct
            ScannerMaxHeight = .PhysicalHeight
            ScannerMaxWidth = .PhysicalWidth

            ' Str puts a leading space before a positive number, so a length of 3 means the
            ' rounded value has two digits. Left then keeps five characters for 11.6929, giving
            ' 11.69. For 8.5039 it keeps four, giving 8.50, which converts back as 8.5.
            If Len(Str(CShort(ScannerMaxHeight))) = 3 Then
                ScannerMaxHeight = VB.Left(ScannerMaxHeight, 5)
            Else
                ScannerMaxHeight = VB.Left(ScannerMaxHeight, 4)
            End If
            If Len(Str(CShort(ScannerMaxWidth))) = 3 Then
                ScannerMaxWidth = VB.Left(ScannerMaxWidth, 5)
            Else
                ScannerMaxWidth = VB.Left(ScannerMaxWidth, 4)
            End If

            ' Current area is the physical size minus the stored margin, the inverse of what OK
            ' writes.
            CurHgt = ScannerMaxHeight - .BottomMargin
            CurWid = ScannerMaxWidth - .RightMargin
        End With

        ' gRulerUnits 0 selects one unit caption and any other value selects the other.
        ' SADisplayUnits converts only for the value 1.
        If gRulerUnits = 0 Then
            lblWidthUnits.Text = GetMsg(4561)
            lblHeightUnits.Text = GetMsg(4561)
        Else
            lblWidthUnits.Text = GetMsg(4560)
            lblHeightUnits.Text = GetMsg(4560)
        End If

        txtHeight.Text = SADisplayUnits(CurHgt)
        txtWidth.Text = SADisplayUnits(CurWid)

    End Sub

    ''' <summary>
    ''' Returns True when the value lies between 1 and MaxValue inclusive, after rewriting the box
    ''' with the shortened value in display units. Otherwise it shows the maximum in the user's
    ''' units, reselects the box text and returns False.
    ''' </summary>
    Private Function ValidateInchValue(ByVal TestString As Double, ByVal MaxValue As Double, ByRef TestControl As TextBox) As Boolean

        On Error GoTo ErrorHandler
        Dim Inches As Double

        Dim m_Title, m_Message As String
        Dim lDefault As Integer
        Dim lStyle As Integer
        Dim blnCancel As Boolean
        Dim m_bIsValid As Boolean = False

        If IsNumeric(TestString) Then 'really it's numeric
            'convert TestString=.99999999 to .99 and MaxValue=8.000000 to 8
            If Len(Str(CShort(TestString))) = 3 Then
                TestString = VB.Left(TestString, 5)
            ElseIf Len(Str(CShort(TestString))) = 2 Then
                TestString = VB.Left(TestString, 4)
            End If

            'and now move on
            m_bIsValid = True
        End If
        If Not m_bIsValid Then

        Else

            Inches = TestString

            ' Both bounds are inclusive, so exactly 1 and exactly MaxValue pass.
            If Not (Inches < 1 Or Inches > MaxValue) Then
                TestControl.Text = SADisplayUnits(TestString)
                Return True
            End If
        End If

        If (gRulerUnits = 1) Then
            ' The message gives the limit in centimetres when those are the display units; for
            ' example, 8.5 becomes 21.59.
            MaxValue = MaxValue * 2.54
        End If

        'convert MaxValue from x.XXXXX to x.XX
        If Len(Str(CShort(MaxValue))) = 3 Then
            MaxValue = VB.Left(MaxValue, 5)
        ElseIf Len(Str(CShort(MaxValue))) = 2 Then
            MaxValue = VB.Left(MaxValue, 4)
        End If

        m_Message = GetMsg(8114) & MaxValue
        m_Title = ""
        lDefault = MB_OK
        lStyle = MB_ICONERROR
        blnCancel = False


        DALNELIOBox(m_Message, m_Title, lDefault, lStyle, blnCancel, Me.Handle.ToInt32())
        TestControl.Focus()
        TestControl.SelectionStart = 0
        TestControl.SelectionLength = Len(TestControl.Text)

        Return False

ErrorHandler:
        Assert((False), "ValidInchValue")
        ' Resume Next carries on with the statement after the one that failed instead of leaving
        ' the function.
        Resume Next
    End Function

    Private Function SADisplayUnits(ByVal Number As Double) As String
        Dim RTemp As Short

        RTemp = gRulerUnits

        ' In centimetre mode, the value is multiplied by 2.54 and capped at 50. It is then passed
        ' to DisplayGivenUnits with unit code 0 rather than 1. For example, 21 becomes 53.34 and
        ' is shown as 50.
        Select Case RTemp
            Case 1
                Number = Number * 2.54
                If Number > 50 Then Number = 50
                RTemp = 0
        End Select

        SADisplayUnits = DisplayGivenUnits(Number, RTemp)

    End Function
End Class
