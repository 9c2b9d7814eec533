Option Strict Off
Option Explicit On
''' <summary>
''' Asked by SetTraditionalDirectories when the documents folder in the registry is an older
''' one while the Welnemex 3000 folder under My Documents also exists: the user keeps the older
''' folder (traditional directories) or moves to the new one. Cancel stops the start
''' (bfrmWhichDirCancel).
''' </summary>
Friend Class frmWhichDir
    Inherits System.Windows.Forms.Form

    ''' <summary>The folder the registry names now (gMyDocPath when the dialog opens).</summary>
    Private m_CurrentDir As String = ""
    ''' <summary>The Welnemex 3000 folder under the documents directory (DALNELIODocDir).</summary>
    Private m_NewDir As String = ""

    Private Sub LoadDesignerText()
        Text = GetMsg(11506)
        lblDirections.Text = GetMsg(11507)
        optCurrentDir.Text = GetMsg(11508)
        optNewDir.Text = GetMsg(11509)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmWhichDir_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()
        m_CurrentDir = gMyDocPath
        m_NewDir = DALNELIODocDir
        lblCurrentDir.Text = m_CurrentDir
        lblNewDir.Text = m_NewDir
        ' The folder in use stays the default choice.
        optCurrentDir.Checked = True
        bfrmWhichDirCancel = False
        Exit Sub
ErrHandler:
        Assert(False, "frmWhichDir::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmWhichDir_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        SpeakButton(lblDirections.Text)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrHandler
        If optNewDir.Checked Then
            ' The new folder is used from now on and remembered for the next start.
            bTraditionalDirectories = False
            gMyDocPath = m_NewDir
            gMyDocPathExists = DirExists(gMyDocPath)
            SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\User", "MyDocumentsLocation|" & CStr(gProductLanguage), gMyDocPath)
        Else
            bTraditionalDirectories = True
        End If
        bfrmWhichDirCancel = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmWhichDir::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' The program does not finish starting.
        bfrmWhichDirCancel = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmWhichDir_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window without a choice counts as Cancel.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then bfrmWhichDirCancel = True
    End Sub

    Private Sub opt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCurrentDir.Enter, optNewDir.Enter
        On Error Resume Next
        Dim opt As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        SpeakButton(opt.Text.Replace("&", "") & " " & If(opt Is optNewDir, m_NewDir, m_CurrentDir))
    End Sub
End Class
