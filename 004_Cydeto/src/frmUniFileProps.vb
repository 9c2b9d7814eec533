' Shows a simple dialog with the properties of one file. The caller sets the four public fields
' before the form loads, and the Load handler copies them into the controls. Before that,
' LoadDesignerText sets every caption from the message table.
Option Strict Off
Option Explicit On

Public Class frmUniFileProps

    Public fileName As String
    Public fileSize As Long
    Public fileCreationTS As Date
    Public fileReadOnly As Boolean

    Private Sub frmUniFileProps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        Dim fileLocation As String = System.IO.Path.GetDirectoryName(fileName)
        Dim title As String = System.IO.Path.GetFileName(fileName)

        lblTitle.Text = Replace(GetMsg(9401), "%%", title)

        ' Removes a trailing backslash, so a file at a drive root such as "C:\a.txt" shows its
        ' location as "C:" rather than "C:\".
        If fileLocation.Chars(fileLocation.Length - 1) = "\"c Then
            fileLocation = fileLocation.Substring(0, fileLocation.Length - 1)
        End If
        tbLocation.Text = fileLocation

        tbCreation.Text = fileCreationTS.ToString("f")

        ' Adds group separators to the byte count, so 1234567 shows as "1,234,567" and 0 shows as
        ' "0".
        tbSize.Text = fileSize.ToString("#,###,###,##0")

        cbReadOnly.Checked = fileReadOnly

    End Sub

    Private Sub LoadDesignerText()

        Me.Text = GetMsg(9400)
        lblLocation.Text = GetMsg(9402)
        lblSize.Text = GetMsg(9403)
        lblCreation.Text = GetMsg(9404)
        cbReadOnly.Text = GetMsg(9405)

        cmdOK.Text = GetMsg(1000)

        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
