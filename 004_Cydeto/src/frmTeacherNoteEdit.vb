Option Strict Off
Option Explicit On
''' <summary>
''' The modeless editor of a bubble (teacher) note: its keyword, its note text and, for a
''' question, its answer. EditNote opens it on a note; Save writes the texts back into that note
''' and raises NoteSaved. While it has focus, the key capture of frmStartUpControls hands the
''' keys to HandleTextMainKeystroke instead of the document.
''' </summary>
Friend Class frmTeacherNoteEdit
    Inherits System.Windows.Forms.Form

    Private m_Note As BubbleNote

    ''' <summary>Raised after Save has written the texts into the note.</summary>
    Public Event NoteSaved(ByVal note As BubbleNote)

    ''' <summary>The note being edited (Nothing before EditNote).</summary>
    Public ReadOnly Property Note As BubbleNote
        Get
            Return m_Note
        End Get
    End Property

    ''' <summary>Opens the editor (modeless, over the main window) on the note.</summary>
    Public Sub EditNote(ByVal noteToEdit As BubbleNote)
        m_Note = If(noteToEdit, New BubbleNote())
        txtKeyword.Text = If(m_Note.strKeyword, "")
        txtMain.Text = If(m_Note.strHelp, "")
        txtAnswer.Text = If(m_Note.strAnswer, "")
        ' The answer belongs to question notes only.
        lblAnswer.Visible = (m_Note.questFlag <> gTeacherNoteNoQuestion)
        txtAnswer.Visible = lblAnswer.Visible
        If Not Me.Visible Then
            If gMDIParent IsNot Nothing Then Me.Show(gMDIParent) Else Me.Show()
        End If
        Me.Activate()
        txtMain.Select()
    End Sub

    ''' <summary>
    ''' A key captured while the editor has focus: Ctrl+Enter saves, Escape closes without saving.
    ''' Every other key reaches the note text as usual.
    ''' </summary>
    Public Sub HandleTextMainKeystroke(ByVal keyCode As Integer, ByVal shift As Integer)
        On Error Resume Next
        If keyCode = System.Windows.Forms.Keys.Return And (shift And vbOldSchoolCtrlMask) <> 0 Then
            SaveNote()
        ElseIf keyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub SaveNote()
        If m_Note Is Nothing Then m_Note = New BubbleNote()
        m_Note.strKeyword = txtKeyword.Text
        m_Note.strHelp = txtMain.Text
        If txtAnswer.Visible Then m_Note.strAnswer = txtAnswer.Text
        RaiseEvent NoteSaved(m_Note)
        Me.Close()
    End Sub

    Private Sub LoadDesignerText()
        Text = GetMsg(8836) 'Bubble Note
        lblKeyword.Text = GetMsg(11550)
        lblMain.Text = GetMsg(11551)
        lblAnswer.Text = GetMsg(11552)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmTeacherNoteEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadDesignerText()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        SaveNote()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Enter, cmdCancel.Enter
        On Error Resume Next
        SpeakButton(CType(sender, System.Windows.Forms.Button).Text.Replace("&", ""))
    End Sub
End Class
