Option Strict Off
Option Explicit On

Partial Module fileModule

    ''' <summary>
    ''' Opens an EPUB book in document Index: the document keeps the book's file name, is marked
    ''' as an EPUB shown in the reader view (DocumentView 4) and the EPUB reader shows it.
    ''' </summary>
    Public Function OpenEPUBFile(ByVal strFile As String, ByVal Index As Short, ByRef Caption As String) As Boolean
        On Error GoTo errhand
        If Not FileExists(strFile) Then
            DALNELIOBox(LocaleModule.GetMsg(1471), "", MB_OK, vbOKOnly + vbExclamation, False, 0)
            Return False
        End If
        With Document(Index)
            .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile()
            .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
            .DALNELIOFile.filename = strFile
            .DALNELIOFile.Tag = SetPropValueInTag(.DALNELIOFile.Tag, "DocumentView", "4")
            .CurrentSection = .DALNELIOFile.RootSection
            .CurrentPage = .CurrentSection.Pages.Add
            .SetCaption(Caption)
            .FormFileIsDALNELIOFile = False
            .FormFileIsEPUBFile = True
            .SetIsASCIIText()
            .ShowEpubReader()
        End With
        Return True
errhand:
        Assert(False, "OpenEPUBFile")
        Return False
    End Function

End Module
