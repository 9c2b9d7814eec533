Imports System.IO
Imports System.Windows.Forms
Imports Cydeto

''' <summary>
''' What the program's start leaves in place before any window opens: the message table and UI
''' bounds loaded (InitBabelizer, as InitializeCydeto does) and a main window to hang forms on.
''' </summary>
Public Module ProgramState
    Private done As Boolean

    Public Sub Started()
        ' The main window is put back whenever a test before has cleared it.
        If varModule.gMDIParent Is Nothing Then varModule.gMDIParent = New Form()
        If done Then Return
        done = True
        Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "English")
        LocaleModule.InitBabelizer(Path.Combine(folder, "K3000Msg.txt"), Path.Combine(folder, "K3000UIBounds.xml"))
    End Sub

    ''' <summary>Closes the documents a test opened and puts the main window back.</summary>
    Public Sub CloseDocuments(mainWindow As Form)
        For Each f In If(captureModule.Document, {})
            If f IsNot Nothing Then f.Dispose()
        Next
        captureModule.Document = Nothing
        captureModule.DocState = Nothing
        If varModule.gMDIParent IsNot mainWindow Then varModule.gMDIParent.Dispose()
        varModule.gMDIParent = mainWindow
    End Sub
End Module
