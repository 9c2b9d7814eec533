''' <summary>
''' Lets the user pick or type a column note name; on OK that name plus ".xml" goes into
''' gColumnNoteOpenSaveName.
''' </summary>
Public Class frmSaveColNote
    Public cnFilename As String = ""
    Private DocTag As Short

    Private Sub LoadDesignerText()

        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        Me.Text = GetMsg(1307) '"Save As"

        '-----------------------------------------------------------------------------
        'Inject Bounds into Window forms
        '-----------------------------------------------------------------------------
        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub frmSaveColNote_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim targetPathDir As String, dInfo As System.IO.DirectoryInfo, names As ArrayList, count As Integer

        '-----------------------------------------------------------------------------
        'load Designer Text
        '-----------------------------------------------------------------------------
        LoadDesignerText()


        targetPathDir = gUserAppDataDir & GetMsg(1313)   'ColumnNote directory path
        'Check the Column Note directory for an existing directory

        dInfo = New System.IO.DirectoryInfo(targetPathDir)
        ' Created if absent so a later save has a folder to write into.
        If Not dInfo.Exists Then
            dInfo.Create()
        End If

        DocTag = ActiveDocumentTag() 'Get the active child documents document tag.

        'Reload the valid XML files that were discovered at startup. If no valid XML files were found
        'this form will never have been called.
        names = FoundValidNoteFile()       'Find XML files

        count = names.Count   'get number of files
        CNFilenamesComboBox.Items.Clear()

        If Me.Text = GetMsg(1307) Then    '"Save As"
            If Document(DocTag).blankTablePicked Then
                ' A blank table has no note file yet, so a default name is offered.
                cnFilename = "Untitled.xml"
            Else
                cnFilename = GetFileNameFromPath(Document(DocTag).noteFileName)
            End If

            ' The current name goes in first so that index 0 below selects it.
            CNFilenamesComboBox.Items.Add(System.IO.Path.GetFileNameWithoutExtension(cnFilename)) 'Put the column note name of the form at the top of the combo box
            For i As Integer = 0 To count - 1
                Dim Name As String = GetFileNameFromPath(names(i).ToString) 'Fill the combobox with the found noteFileNames
                ' Skips the current file so it is not listed twice; both names still carry their
                ' extension here.
                If Name <> cnFilename Then
                    CNFilenamesComboBox.Items.Add(System.IO.Path.GetFileNameWithoutExtension(Name))
                End If
            Next
        Else
            For i As Integer = 0 To count - 1
                Dim Name As String = GetFileNameFromPath(names(i).ToString) 'Fill the combobox with the found noteFileNames
                CNFilenamesComboBox.Items.Add(System.IO.Path.GetFileNameWithoutExtension(Name))
            Next
        End If
        ' This throws if the list is empty; the first branch always adds at least one item.
        CNFilenamesComboBox.SelectedIndex = 0


    End Sub

    Private Sub frmSaveColNote_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        CNFilenamesComboBox.Focus()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Items are listed without extension, so ".xml" is added back here.
        gColumnNoteOpenSaveName = CNFilenamesComboBox.Text & ".xml"

        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
