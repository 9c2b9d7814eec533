Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Partial Friend Class frmProofEdit
	Inherits System.Windows.Forms.Form
	
	Private mEditInitialised As Boolean
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpModule.HelpTopic("dboxes/edit_menu/db_change_under_word")
	End Sub
	
	
	Private Sub cmdProofEditCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProofEditCancel.Click
		
		gUserCancel = True
		' Hide rather than Close keeps the form and its text box alive for the caller to read.
		Me.Hide()
		
	End Sub
	
	
	Private Sub cmdProofEditOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProofEditOK.Click
		
        KWSLogDataPoint(Datapoints.ActionIndex.UNDERLYINGWORDCHANGED, "")
		' Spaces are normalised before hiding, so the caller reads the cleaned text from
		' txtProofEditWith, not the raw input.
		txtProofEditWith.Text = OCR.FixOCRSpaces(txtProofEditWith.Text)
		gUserCancel = False
		Me.Hide()
		
	End Sub
	
	
	Private Sub cmdRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click
		SwitchSpeakerLanguage(gReadingLanguage, False)
		TTSspeakCorrected(txtProofEditWith.Text)
	End Sub
	
	Private Sub frmProofEdit_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Dim TrimmedText As String

        ' The edit box is filled once per showing, so returning to the dialog keeps typed text.
        If mEditInitialised Then Exit Sub
        mEditInitialised = True


        'K3 converts spaces to ChrW(160) in some text strings, since they won't wrap at line breaks
        'This made a mess of the Unerlying Word dialog

        TrimmedText = lblProofEditReplaceText.Text

        'K3 converts spaces to ChrW(160) in some text strings, since they won't wrap at line breaks
        'This made a mess of the Unerlying Word dialog
        TrimmedText = RemoveUnbreakableSpaces(TrimmedText)

        lblProofEditReplaceText.Text = TrimmedText

        ' The edit box starts from the cleaned recognised word, fully selected so typing replaces
        ' it.
        txtProofEditWith.Text = lblProofEditReplaceText.Text
		txtProofEditWith.SelectionStart = 0
        txtProofEditWith.SelectionLength = Len(txtProofEditWith.Text)
        On Error Resume Next
		txtProofEditWith.Focus()
	End Sub
	
	Private Sub frmProofEdit_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
		If Not Me.Visible Then mEditInitialised = False
	End Sub
	
	
	Private Sub LoadDesignerText()
        Me.Text = GetMsg(7793)
        cmdHelp.Text = GetMsg(1002)
        cmdRead.Text = GetMsg(1009)
        cmdProofEditCancel.Text = GetMsg(1001)
        cmdProofEditOK.Text = GetMsg(1000)
        lblPron.Text = GetMsg(7792)
        lblProofEditWith.Text = GetMsg(7791)
        lblProofEditReplace.Text = GetMsg(7794)

        InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmProofEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		LoadDesignerText()
		
		' Centres on the primary screen, e.g. a 1080-pixel-high screen and a 190-pixel form give
		' Top = 445.
		Me.Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
		Me.Left = CInt(Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
		' Starts as cancelled, so any way the dialog closes other than OK reports a cancel to the
		' caller.
		gUserCancel = True
	End Sub
End Class
