Option Strict Off
Option Explicit On

''' <summary>Start-up and command routines shared by the classic and the modern main window.</summary>
Partial Module GUIModule

    ''' <summary>Window caption of the main window: the product name.</summary>
    Public Function GetK3000Caption() As String
        Return GetMsg(5519)
    End Function

    Public Sub ForceTopRibbonVisible()
        Dim mf As ModernUI.MainForm = TryCast(gMDIParent, ModernUI.MainForm)
        If mf IsNot Nothing Then mf.ForceTopRibbonVisible()
    End Sub

    ''' <summary>Fills the reading and writing combos (reading mode and unit, font and size) and selects the current values.</summary>
    Public Sub BuildTopLevelCombos()
        On Error GoTo ErrorHandler
        Dim modes As New List(Of String)
        For Each m As READMODE In New READMODE() {READMODE.ENUMREADContinuous, READMODE.ENUMREADSelfPaced, READMODE.ENUMREADWordbyWord}
            modes.Add(GetTranslatedStringFromReadingMode(m))
        Next
        SetComboList(ComboFeature.ReadMode, modes)

        Dim units As New List(Of String)
        For u As Integer = READUNIT.ENUMRUNIWord To READUNIT.ENUMRUNIHighlight
            units.Add(GetTranslatedStringFromReadingUnit(CType(u, READUNIT)))
        Next
        SetComboList(ComboFeature.ReadUnit, units)

        Dim fonts As New List(Of String)
        For Each family As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            fonts.Add(family.Name)
        Next
        SetComboList(ComboFeature.WritingFontFamily, fonts)
        SetComboList(ComboFeature.WritingFontSize, New String() {"5", "6", "7", "8", "9", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})

        Select Case gReadingMode
            Case READMODE.ENUMREADSelfPaced : SetComboIndex(ComboFeature.ReadMode, 1)
            Case READMODE.ENUMREADWordbyWord : SetComboIndex(ComboFeature.ReadMode, 2)
            Case Else : SetComboIndex(ComboFeature.ReadMode, 0)
        End Select
        SetComboIndex(ComboFeature.ReadUnit, CInt(gReadingUnit))
        If gFontName <> "" Then SetComboText(ComboFeature.WritingFontFamily, gFontName)
        If gFontSize > 0 Then SetComboText(ComboFeature.WritingFontSize, CStr(gFontSize))
        Exit Sub
ErrorHandler:
        Assert(False, "GUIModule::BuildTopLevelCombos()")
        Resume Next
    End Sub

    ''' <summary>Returns the network licence checked out to take away (NetworkModule.CheckInNetLicense).</summary>
    Public Sub CheckInNetLicenseToGo()
        CheckInNetLicense()
    End Sub

    ''' <summary>Web products: connects the Universal Library for the signed-in user.</summary>
    Public Sub CheckForUniversalLibrary()
        On Error GoTo ErrorHandler
        InitializeWebUniLib()
        Exit Sub
ErrorHandler:
        Assert(False, "GUIModule::CheckForUniversalLibrary()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Network (LAN) library: reads its path from the common settings, and shows the library
    ''' commands only while a path is set.
    ''' </summary>
    Public Sub lclUniversalLibraryCheck()
        On Error GoTo ErrorHandler
        Dim strPath As String = GetFromNamedPrefFile(strRegInstallKeyName, strRegInstallKeyValueUniversalLib, "", SpecialFolder.gCommonSettingsFile)
        If strPath Is Nothing Then strPath = ""
        gLanUniLib = strPath <> ""
        If gLanUniLib AndAlso gNetUniLibPath = "" Then gNetUniLibPath = strPath
        ShowFeature(ButtonFeature.OpenFromLibrary, gLanUniLib Or IsWebLicProduct())
        ShowFeature(ButtonFeature.SaveToLibrary, gLanUniLib Or IsWebLicProduct())
        ShowFeature(ButtonFeature.FileMenuLibraryItemsSeparator, gLanUniLib Or IsWebLicProduct())
        Exit Sub
ErrorHandler:
        Assert(False, "GUIModule::lclUniversalLibraryCheck()")
        Resume Next
    End Sub

    ''' <summary>The scanned page size dialog.</summary>
    Public Sub DisplaySetScanArea()
        Using dlg As New frmScanArea
            dlg.ShowDialog(gMDIParent)
        End Using
    End Sub

    ''' <summary>The dialog that adds a pronunciation of a word.</summary>
    Public Sub EditPronounceDialog()
        StopIfReading()
        Using dlg As New frmPronounceNew
            dlg.ShowDialog(gMDIParent)
        End Using
    End Sub

    ''' <summary>
    ''' Inserts the pages of an image file (TIFF, multi-page TIFF or another picture) after the
    ''' current page of the active image document.
    ''' </summary>
    Public Sub InsertTiff()
        On Error GoTo ErrorHandler
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        If Not Document(tag).IsDisplayingPicture() Then Exit Sub
        If Not Document(tag).IsEditable() Then Exit Sub

        Dim strFile As String
        Using dlg As New OpenFileDialog
            dlg.Filter = "Images|*.tif;*.tiff;*.bmp;*.jpg;*.jpeg;*.png;*.gif|*.*|*.*"
            dlg.CheckFileExists = True
            If dlg.ShowDialog(gMDIParent) <> DialogResult.OK Then Exit Sub
            strFile = dlg.FileName
        End Using

        Dim nInsert As Short = 1
        If Document(tag).CurrentPage IsNot Nothing Then nInsert = CShort(Document(tag).CurrentPage.PageNumber) + 1S
        Dim nPages As Short = 1
        Dim ext As String = LCase(System.IO.Path.GetExtension(strFile))
        If ext = ".tif" Or ext = ".tiff" Then nPages = TiffGetPageCount(strFile)
        If nPages < 1 Then nPages = 1

        WaitPointers()
        For nPage As Short = 1 To nPages
            If Not AddTIFFPageToDoc(tag, strFile, nPage, False, -1, nInsert) Then Exit For
            nInsert += 1S
        Next
        ActivePointers()
        Exit Sub
ErrorHandler:
        ActivePointers()
        Assert(False, "GUIModule::InsertTiff()")
    End Sub

    ''' <summary>Changes the reading unit as the unit controls do (modTopLevel.SetReadingUnit).</summary>
    Public Sub ChangeReadByGUI(ByVal RU As READUNIT)
        SetReadingUnit(RU)
    End Sub

End Module
