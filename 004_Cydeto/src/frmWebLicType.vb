' Lets the user pick one of three web license types from a combo box, preselected from
' GetWebLicType, and on OK stores a client type number together with the matching license string.
' gUserCancel tells the caller how the form closed: True after Cancel, False after OK. The form is
' made topmost at load and released just before the choice is saved, and the first Activated event
' moves focus to OK.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmWebLicType

    ''' <summary>
    ''' Set True in Load so that only the first activation moves focus to OK.
    ''' </summary>
    Private bFirstActivation As Boolean

    Private Sub frmWebLicType_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated


        On Error Resume Next
        If bFirstActivation = True Then
            bFirstActivation = False
            Me.cmdOK.Focus()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click, cmdCancel.Click
        gUserCancel = True
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click, cmdOK.Click
        On Error GoTo doh

        SetNotTopmost()


        ' Indexes follow the item order from Load: 0 saves 1 and "read", 1 saves 2 and "bw", 2
        ' saves 3 and "scan"; with no selection (-1) nothing is saved, yet gUserCancel still
        ' becomes False.
        Select Case comboLicense.SelectedIndex
            Case 0 : SetNetClientType(1) : SetWebLicType("read")
            Case 1 : SetNetClientType(2) : SetWebLicType("bw")
            Case 2 : SetNetClientType(3) : SetWebLicType("scan")
        End Select

        gUserCancel = False
        Me.Close()

        Exit Sub
doh:
        ' Any error resumes at the next statement, so the remaining steps still run and the form
        ' closes.
        Resume Next

    End Sub

    Private Sub LoadDesignerText()

        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblLicense.Text = GetMsg(6653)
        RepositionControls(Me)

    End Sub

    Private Sub frmWebLicType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        bFirstActivation = True

        Me.Text = GetMsg(1485)

        ' Reparenting makes the label's location relative to Image1.
        lblLicense.Parent = Image1


        With comboLicense
            .Visible = True
            .Items.Add(LEARNSTATION_NAME & "13.0")
            .Items.Add(BWPRO_NAME & "13.0")
            .Items.Add(COLORPRO_NAME & "13.0")

            ' A stored value other than these three leaves no item selected.
            Select Case GetWebLicType()
                Case "read" : .SelectedIndex = 0
                Case "bw" : .SelectedIndex = 1
                Case "scan" : .SelectedIndex = 2
            End Select

        End With

        SetTopmost()


    End Sub
    Public Sub SetTopmost()

        Me.TopMost = True

    End Sub

    Public Sub SetNotTopmost()

        Me.TopMost = False

    End Sub
End Class
