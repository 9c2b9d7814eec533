' Shows a help dialog whose label text is built from numbered messages fetched with GetMsg,
' centered on the primary screen, with one button to close it and one to open a help topic.
Option Compare Binary
Option Explicit On
Option Strict On

Friend Class frmHFHelp

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Fixed topic path handed to HelpModule.HelpTopic.
        Dim sHelpTopic As String = "Doc_Prep/Header_Footer_Edit/hf_nav"
        HelpModule.HelpTopic(sHelpTopic)
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(4799)
        Command2.Text = GetMsg(1007)
        Command1.Text = GetMsg(1000)
        ' Captions are set before InjectBoundsIntoWinForm runs on the form.
        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmHFHelp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sTxt As String
        LoadDesignerText()
        ' The first nine messages are separated by blank lines; the last six, from 4804 on, by
        ' single line breaks.
        sTxt = GetMsg(4803) & vbCrLf & vbCrLf & GetMsg(4801) & vbCrLf & vbCrLf & GetMsg(4796) & vbCrLf & vbCrLf & GetMsg(4802) & vbCrLf & vbCrLf & GetMsg(4791) & vbCrLf & vbCrLf & GetMsg(4798) & vbCrLf & vbCrLf & GetMsg(4800) & vbCrLf & vbCrLf & GetMsg(4790) & vbCrLf & vbCrLf & GetMsg(4804) & vbCrLf & GetMsg(4793) & vbCrLf & GetMsg(4792) & vbCrLf & GetMsg(4795) & vbCrLf & GetMsg(4794) & vbCrLf & GetMsg(4797)
        Label1.Text = sTxt
        ' Centering uses the form's current size against full primary-screen bounds, e.g. screen
        ' height 1080 and form height 400 give Top 340.
        Me.Top = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
        Me.Left = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
    End Sub
End Class
