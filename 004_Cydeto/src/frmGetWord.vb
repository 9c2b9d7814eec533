' Lets the user type a word to look up and hands it back to the caller through the shared gGetWord
' variable. On load, the value the caller put in gGetWord becomes the window title and is then
' cleared, and the combo box is filled with previously typed words. OK copies the combo text back
' into gGetWord and saves it to the typed-word history. Cancel leaves gGetWord empty.
Option Compare Text
Friend Class frmGetWord
	Inherits System.Windows.Forms.Form
	
	
	
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

		' Option Compare Text makes these Like matches case-insensitive. The title that Load sets
		' from the caller's value decides the help topic, and any title that matches no pattern
		' gets the definition topic.
		If Text Like GetMsg(4752) Then
			HelpTopic("dboxes/reference_menu/db_get_synonym")
		ElseIf Text Like GetMsg(4751) Then
			HelpTopic("dboxes/reference_menu/db_get_syllables")
		ElseIf Text Like GetMsg(4754) Then
			HelpTopic("dboxes/reference_menu/db_get_picture")
		ElseIf Text Like GetMsg(4755) Then
			HelpTopic("dboxes/reference_menu/db_get_pronunciation")
		Else
			HelpTopic("dboxes/reference_menu/db_get_Definition")
		End If
	End Sub
	
    Private Sub cmdWordCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWordCancel.Click


		Me.Close()
	End Sub
	
    Private Sub cmdWordOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWordOK.Click

		gGetWord = comboWord.Text
		
		SaveTypedWords((gGetWord))

		
		Me.Close()
	End Sub
	
	Private Sub LoadDesignerText()
		
		Me.Text = GetMsg(4753) ' Lookup
		cmdHelp.Text = GetMsg(1002) ' Help	cmdHelp
		cmdWordCancel.Text = GetMsg(1001) ' Cancel	cmdWordCancel
		cmdWordOK.Text = GetMsg(1000) ' OK	cmdWordOK
		lblWord.Text = GetMsg(4750) ' Word:	lblWord
		InjectBoundsIntoWinForm(Me)
	End Sub
	
    Private Sub frmGetWord_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        ' This replaces the caption that LoadDesignerText just set. Clearing gGetWord afterwards
        ' means closing without OK returns an empty word.
        Me.Text = gGetWord
        gGetWord = ""

        'Load the previous looked up words in a combo box
        LoadTypedWords(comboWord)
        comboWord.Text = ""

        ' The form is centred on the primary screen, and the Double results of the / divisions are
        ' implicitly converted back to integer positions.
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)

    End Sub
End Class
