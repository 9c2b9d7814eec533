' Keeps the list of picture dictionaries, loads and saves their settings in the local preference
' file, and looks a word up in them, showing each picture found in a read-only document window.
' initPictureDictionary builds pictDicts in a fixed order: up to three built-in entries first
' (counted by nK3PictureFound), then user entries read from numbered keys; menu item names carry
' each entry's array index. pictureDictionaryLookup first queries the indexed dictionary, then
' calls searchAllDicts, which walks effective folder dictionaries through searchDictI,
' searchDirectory and searchDirectoryRecursive. Found images go through addImageToDoc into one
' text document, or into an HTML document for animated GIFs. The search keeps its state in module
' fields that each lookup resets, and pictDictInterrupt sets a flag that the search loops check.
Option Strict Off
Option Explicit On
Module pictureDictionary

	''' <summary>
	''' One dictionary entry. rootPath is a folder path ending in a backslash, or for the indexed
	''' dictionary it equals indexFile, which marks that entry as not being a folder.
	''' </summary>
	Public Structure tPictDict
		Dim Name As String
		''' <summary>
		''' For a folder dictionary, rootPath is the folder that is searched. The name and matched
		''' file names are appended directly to it, so it must end in "\".
		''' </summary>
		Dim rootPath As String
		Dim recurse As Boolean
		''' <summary>
		''' When set, only the subfolder named by the word's first letter is searched, and this
		''' takes precedence over recurse in searchDictI.
		''' </summary>
		Dim alphaDirs As Boolean
		Dim effective As Boolean
		Dim showMultiple As Boolean
		Dim configurable As Boolean 'Whether it appears in the Options menu
	End Structure
	
	''' <summary>
	''' Key names in the preference file. User entries use the name, path and options prefixes
	''' followed by a number: key 1 in the older numbering, otherwise key 2 and up.
	''' </summary>
	Private Const strRegPictDictCount As String = "PictureDictionaryCount"
	Private Const strRegPictDictFlags As String = "PictureDictionaryFlags"
	Private Const strPictDictNamePrefix As String = "PictDictName"
	Private Const strPictDictPathPrefix As String = "PictDictPath"
	Private Const strPictDictOptionsPrefix As String = "PictDictOptions"
	Private Const strIdxPictDictIndex As String = "PictureDictionaryIndex"
	Private Const strIdxPictDictResources As String = "PictureDictionaryResources"
	Private Const strIdxPictDictSynonymSearch As String = "PerformSynonymSearch"
	
	''' <summary>
	''' Bits of the global flags value. Only SHOWALL and STEMSEARCHWORD are read or written here.
	''' </summary>
	Private Const SHOWALL As Short = 1 'Options
	Private Const STEMSEARCHWORD As Short = 2
	Private Const FUZZYMATCH As Short = 4
	
	''' <summary>
	''' Bits of each dictionary's options value. For example, 13 = 8 + 4 + 1 means show multiple,
	''' alphabetical folders and effective.
	''' </summary>
	Private Const DICTEFFECTIVE As Short = 1 'Dictionary specific flags
	Private Const SEARCHRECURSIVE As Short = 2
	Private Const DIRISALPHA As Short = 4
	Private Const SHOWMULTIPLEIMAGES As Short = 8
	
	''' <summary>
	''' Makes initPictureDictionary run its body only once unless it is forced.
	''' </summary>
	Private picDictInited As Boolean
	''' <summary>
	''' When True, every effective dictionary and every subfolder is searched and all matches are
	''' shown. When False, the search stops at the first dictionary or folder that yields a picture.
	''' </summary>
	Public pictDictShowAllMatches As Boolean
	''' <summary>
	''' Enables the plural and numbered-variant retries in searchAllDicts.
	''' </summary>
	Private stemTerm As Boolean
	
	''' <summary>
	''' searching is True only while a lookup runs. searchInterrupted is set by pictDictInterrupt
	''' and polled by every search loop.
	''' </summary>
	Private searching As Boolean
	Private searchInterrupted As Boolean

    ''' <summary>
    ''' Relative path of the index file. A pictDicts entry whose rootPath equals this string stands
    ''' for the indexed dictionary.
    ''' </summary>
    Dim indexFile As String
	Dim resourceLocation As String
	Private indexedPicDict As New IndexedPictureDictionary.IndexedPictureDictionary
	
	
	''' <summary>
	''' Limits searchError to one message box per lookup; it is reset at the start of each lookup.
	''' </summary>
	Private warnedOnce As Boolean
	
	''' <summary>
	''' pictDicts holds nPictDicts entries. Built-in entries come first, so the indexes below
	''' nK3PictureFound are never written back to preferences.
	''' </summary>
	Public pictDicts() As tPictDict
	Public nPictDicts As Short
    ''' <summary>
    ''' Count of entries with effective True. It is kept in step by initPictureDictionary and
    ''' selectPictureDictionaryToolClick and used to choose the "nothing found" message.
    ''' </summary>
    Dim nEffectiveDicts As Short
	
	''' <summary>
	''' Candidate file extensions tried in order. Entries from nPictExtensionsFirstLink onward are
	''' shortcuts to the same image types and must be resolved to their target.
	''' </summary>
	Dim pictExtensions() As String
    Dim nPictExtensions As Short
    Dim nPictExtensionsFirstLink As Short
	''' <summary>
	''' Folders already searched during the current searchAllDicts call, compared as exact strings.
	''' </summary>
	Dim searchedDirectories() As String
    Dim nSearchedDirectories As Short
	
	''' <summary>
	''' Document tags of the text and HTML result windows for the current lookup, 0 while not yet
	''' created.
	''' </summary>
	Dim openPictureDoc As Short
	Dim openIEDoc As Short
    ''' <summary>
    ''' Tag of the document that was active before the lookup, used to tile the result window beside
    ''' it.
    ''' </summary>
    Dim oldReadDocTag As Short
	Dim setSelStart As Integer
    ''' <summary>
    ''' Largest image width measured after insertion, in twips, used to size the result window.
    ''' </summary>
    Dim imgWidth As Integer

    Public sK3PicturePath As String
    Public sK3PictureFolder As String
    Public sK3PictureName As String = LocaleModule.GetMsg(8991)
    ''' <summary>
    ''' Number of built-in entries at the front of pictDicts (0 to 3). It offsets preference key
    ''' numbers for user entries.
    ''' </summary>
    Public nK3PictureFound As Integer = 0
    ''' <summary>
    ''' Becomes True once key 1 holds no name or has been deleted. After that, user entries are
    ''' numbered from key 2.
    ''' </summary>
    Private bV11SettingFixed As Boolean = False
    Public sK3PicturePath2 As String
    Public sK3PictureFolder2 As String
    Public sK3PictureName2 As String = LocaleModule.GetMsg(8992)
    Public sK3PicturePath3 As String
    Public sK3PictureFolder3 As String
    Public sK3PictureName3 As String = LocaleModule.GetMsg(8993)
	
	''' <summary>
	''' Writes the global flags only when the show-all setting actually changes, combining it with
	''' the current stem setting. For example, show-all True with stemming on stores "3".
	''' </summary>
	Public Sub pictDictSaveShowAll(ByRef newShowAll As Boolean)
		Dim showFlags As Short
		
		If newShowAll <> pictDictShowAllMatches Then
			pictDictShowAllMatches = newShowAll
			If pictDictShowAllMatches Then
				showFlags = SHOWALL
			Else
				showFlags = 0
			End If
			If stemTerm Then
				showFlags = showFlags + STEMSEARCHWORD
			End If
			SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictFlags, CStr(showFlags))
		End If
	End Sub
	
	''' <summary>
	''' Writes user entries back to preferences, skipping the first nK3PictureFound built-in ones.
	''' With nK3PictureFound = 1 and count = 3, dicts(1) and dicts(2) go to keys 2 and 3.
	''' </summary>
	Public Sub savePictDictArray(ByRef dicts() As tPictDict, ByRef count As Short)
		Dim i As Short
        Dim dictOptions As Short
        Dim nSavedDicts As Short
		Dim off As Integer
		Dim maxi As Integer
		
		off = nK3PictureFound
		For i = 0 To count - 1 - off
			SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictNamePrefix & CStr(i + 2), dicts(i + off).Name)
			SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictPathPrefix & CStr(i + 2), dicts(i + off).rootPath)
			' The options bits are rebuilt from the four Booleans, which is the reverse of the
			' decoding in initPictureDictionary.
			dictOptions = 0
            If dicts(i + off).effective Then
                dictOptions = dictOptions + DICTEFFECTIVE
            End If
            If dicts(i + off).recurse Then
                dictOptions = dictOptions + SEARCHRECURSIVE
            End If
            If dicts(i + off).alphaDirs Then
                dictOptions = dictOptions + DIRISALPHA
            End If
            If dicts(i + off).showMultiple Then
                dictOptions = dictOptions + SHOWMULTIPLEIMAGES
            End If
            SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(i + 2), CStr(dictOptions))
        Next i
		
		' The previous count is read before it is overwritten, so that keys no longer in use can
		' be deleted.
		nSavedDicts = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictCount, 0)
		SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictCount, CStr(count))
		
		' Deletes the leftover higher-numbered keys. For example, with 5 saved before, count 3 and
		' nK3PictureFound 1, keys 4 and 5 are removed.
		maxi = nSavedDicts + 1 - nK3PictureFound
		off = count + 2 - nK3PictureFound
		For i = off To maxi
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictNamePrefix & CStr(i))
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictPathPrefix & CStr(i))
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(i))
		Next 
		
		'Remove the old V11 incorrectly named values once
		If Not bV11SettingFixed Then
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", "PictDictName1")
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", "PictDictPath1")
			DelFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", "PictDictOptions1")
			bV11SettingFixed = True
		End If
	End Sub
	
	''' <summary>
	''' Rebuilds pictDicts, the extension table and the dictionary menu list from folders on disk
	''' and preferences. With force False this does nothing after the first call, and
	''' pictureDictionaryLookup relies on that.
	''' </summary>
	Public Sub initPictureDictionary(ByRef force As Boolean)
		Dim count As Short
		Dim lastDict As Integer
		Dim i As Integer
		Dim nm As String
		Dim path As String
		Dim flags As Short
        Dim pictDictBuilder As List(Of GeneratedListItem)

        Dim menuHandler As EventHandler = AddressOf modTopLevel.mnuPictDictTool_Click
        Dim setupHandler As EventHandler = AddressOf modTopLevel.mnuPictDictSetup_Click
		
		' A forced call discards the current entries; the array is regrown one element at a time
		' below.
		If force Then
			ReDim Preserve pictDicts(0)
			nPictDicts = 0
		End If
		
		If picDictInited And Not force Then Exit Sub
		picDictInited = True
		
		ReDim pictExtensions(11)
		pictExtensions(0) = ".wmf"
		pictExtensions(1) = ".bmp"
		pictExtensions(2) = ".jpg"
		pictExtensions(3) = ".jpeg"
		pictExtensions(4) = ".ico"
		pictExtensions(5) = ".gif"
		pictExtensions(6) = ".wmf.lnk"
		pictExtensions(7) = ".bmp.lnk"
		pictExtensions(8) = ".jpg.lnk"
		pictExtensions(9) = ".jpeg.lnk"
		pictExtensions(10) = ".ico.lnk"
		pictExtensions(11) = ".gif.lnk"
		
		nPictExtensions = 12
		' Extensions at index 6 and later are the .lnk forms of the first six, so searchDirectory
		' resolves them as shortcuts.
		nPictExtensionsFirstLink = 6
		nPictDicts = 0
		nEffectiveDicts = 0
		searching = False
		searchInterrupted = False
		
		nK3PictureFound = 0
		
        ' A missing count (-1) means no settings exist yet. factoryInit then probes the disk for a
        ' symbol folder and writes a starting configuration.
        count = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictCount, -1)
        If count = -1 Then
            count = factoryInit()
		End If
		
        ' The default of 3 turns on both show-all and stemming when no flags are saved.
        flags = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictFlags, CShort(3))
        If (flags And SHOWALL) <> 0 Then
            pictDictShowAllMatches = True
        Else
            pictDictShowAllMatches = False
        End If
        If (flags And STEMSEARCHWORD) <> 0 Then
            stemTerm = True
        Else
            stemTerm = False
        End If
		
		warnedOnce = False
		
        ' Only the last branch sets the second and third built-in folder names. For the other
        ' languages they stay empty and are skipped by their IsNullOrEmpty checks.
        If LangIsDutch(gProductLanguage) Then
            sK3PictureFolder = "Widgit Picture Dictionary - Dutch\"
        ElseIf LangIsFrench(gProductLanguage) Then
            sK3PictureFolder = "Widgit Picture Dictionary - French\"
        ElseIf LangIsGerman(gProductLanguage) Then
            sK3PictureFolder = "Welnemex 3000 Picture Dictionary - German\"
        Else
            sK3PictureFolder = "Widgit Picture Dictionary\"
            sK3PictureFolder2 = "Welnemex 3000 Picture Dictionary\"
            sK3PictureFolder3 = "Welnemex 3000 Spanish Picture Dictionary\"
        End If

        pictDictBuilder = New List(Of GeneratedListItem)

        ' Fixed paths, not from prefs, for indexed dictionary
        indexFile = "Widgit Indexed Picture Dictionary\us.xml"
        resourceLocation = "Widgit Indexed Picture Dictionary\Symbols"
        ' The synonym setting is stored as text, so it counts as on only when it equals
        ' Boolean.TrueString.
        If Not String.IsNullOrEmpty(indexFile) Then
            indexedPicDict.Initialize(CommonDALNELIOFilesLoc & indexFile, CommonDALNELIOFilesLoc & resourceLocation)
            indexedPicDict.PerformSynonymSearch = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\IndexedPictureDictionary", strIdxPictDictSynonymSearch, True).Equals(Boolean.TrueString)
        End If
        Trace.TraceInformation("Indexed picture dictionary is " + IIf(indexedPicDict.Ready, "enabled", "disabled"))

        sK3PicturePath = CommonDALNELIOFilesLoc & sK3PictureFolder
        ' The first built-in slot is either the first built-in folder or, when the index loaded,
        ' the indexed dictionary; the folder is used only if the index is not ready. Built-in
        ' entries are effective, not configurable, and take the next menu index.
        If DirExists(sK3PicturePath) And Not indexedPicDict.Ready Then
            ReDim Preserve pictDicts(nPictDicts)
            pictDicts(nPictDicts).Name = sK3PictureName
            pictDicts(nPictDicts).rootPath = sK3PicturePath
            pictDicts(nPictDicts).recurse = True
            pictDicts(nPictDicts).effective = True
            nEffectiveDicts = nEffectiveDicts + 1
            pictDicts(nPictDicts).showMultiple = True
            pictDicts(nPictDicts).alphaDirs = False
            pictDicts(nPictDicts).configurable = False
            pictDictBuilder.Add(New GeneratedListItem With {.Name = "mnuPictDictChoice_" & CStr(nPictDicts), .Description = pictDicts(nPictDicts).Name})
            nPictDicts = nPictDicts + 1
            nK3PictureFound = nK3PictureFound + 1
        ElseIf indexedPicDict.Ready Then
            ReDim Preserve pictDicts(nPictDicts)
            pictDicts(nPictDicts).Name = sK3PictureName
            pictDicts(nPictDicts).rootPath = indexFile
            pictDicts(nPictDicts).recurse = False
            pictDicts(nPictDicts).effective = True
            nEffectiveDicts = nEffectiveDicts + 1
            pictDicts(nPictDicts).showMultiple = True
            pictDicts(nPictDicts).alphaDirs = False
            pictDicts(nPictDicts).configurable = False
            pictDictBuilder.Add(New GeneratedListItem With {.Name = "mnuPictDictChoice_" & CStr(nPictDicts), .Description = pictDicts(nPictDicts).Name})
            nPictDicts = nPictDicts + 1
            nK3PictureFound = nK3PictureFound + 1
        End If

        ' The second built-in entry searches subfolders, while the third, below, searches only its
        ' root folder.
        sK3PicturePath2 = CommonDALNELIOFilesLoc & sK3PictureFolder2
        If Not String.IsNullOrEmpty(sK3PictureFolder2) AndAlso DirExists(sK3PicturePath2) Then
            ReDim Preserve pictDicts(nPictDicts)
            pictDicts(nPictDicts).Name = sK3PictureName2
            pictDicts(nPictDicts).rootPath = sK3PicturePath2
            pictDicts(nPictDicts).recurse = True
            pictDicts(nPictDicts).effective = True
            nEffectiveDicts = nEffectiveDicts + 1
            pictDicts(nPictDicts).showMultiple = True
            pictDicts(nPictDicts).alphaDirs = False
            pictDicts(nPictDicts).configurable = False
            pictDictBuilder.Add(New GeneratedListItem With {.Name = "mnuPictDictChoice_" & CStr(nPictDicts), .Description = pictDicts(nPictDicts).Name})
            nPictDicts = nPictDicts + 1
            nK3PictureFound = nK3PictureFound + 1
        End If

        sK3PicturePath3 = CommonDALNELIOFilesLoc & sK3PictureFolder3
        If Not String.IsNullOrEmpty(sK3PictureFolder3) AndAlso DirExists(sK3PicturePath3) Then
            ReDim Preserve pictDicts(nPictDicts)
            pictDicts(nPictDicts).Name = sK3PictureName3
            pictDicts(nPictDicts).rootPath = sK3PicturePath3
            pictDicts(nPictDicts).recurse = False
            pictDicts(nPictDicts).effective = True
            nEffectiveDicts = nEffectiveDicts + 1
            pictDicts(nPictDicts).showMultiple = True
            pictDicts(nPictDicts).alphaDirs = False
            pictDicts(nPictDicts).configurable = False
            pictDictBuilder.Add(New GeneratedListItem With {.Name = "mnuPictDictChoice_" & CStr(nPictDicts), .Description = pictDicts(nPictDicts).Name})
            nPictDicts = nPictDicts + 1
            nK3PictureFound = nK3PictureFound + 1
        End If
		
		' Chooses which numbered keys hold user entries. If key 1 still holds a name, keys 1 to
		' count are read; otherwise keys 2 to count, extended to count + 1 when no built-in
		' entries were found.
		Dim maxdict As Integer
		maxdict = 1
		lastDict = count
        Dim name1 As String = ""
		If Not bV11SettingFixed Then
			name1 = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", "PictDictName1", "")
			If name1 = "" Then
				bV11SettingFixed = True
			End If
		End If
		If bV11SettingFixed Then
			maxdict = maxdict + 1
			If nK3PictureFound = 0 Then
				lastDict = count + 1
			End If
		End If
		' Entries with an empty name or path are skipped, so gaps in the key numbering are
		' harmless.
		For i = maxdict To lastDict
			nm = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictNamePrefix & CStr(i), "")
			path = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictPathPrefix & CStr(i), "")
			flags = GetFromLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(i), 0)
            If Len(nm) > 0 And Len(path) > 0 Then
                ' Names matching the second or third built-in entry are dropped, because those
                ' entries were already added from disk above.
                If nm.CompareTo(sK3PictureName2) = 0 OrElse nm.CompareTo(sK3PictureName3) = 0 Then
                    Continue For
                End If
                ReDim Preserve pictDicts(nPictDicts)
                pictDicts(nPictDicts).Name = nm
                ' Ensures a trailing backslash. For example, "D:\Pics" becomes "D:\Pics\", so file
                ' names can be appended directly.
                If Mid(path, Len(path), 1) <> "\" Then path = path & "\"
                pictDicts(nPictDicts).rootPath = path
                If (flags And DICTEFFECTIVE) <> 0 Then
                    pictDicts(nPictDicts).effective = True
                    nEffectiveDicts = nEffectiveDicts + 1
                Else
                    pictDicts(nPictDicts).effective = False
                End If
                If (flags And SEARCHRECURSIVE) <> 0 Then
                    pictDicts(nPictDicts).recurse = True
                Else
                    pictDicts(nPictDicts).recurse = False
                End If
                If (flags And DIRISALPHA) <> 0 Then
                    pictDicts(nPictDicts).alphaDirs = True
                Else
                    pictDicts(nPictDicts).alphaDirs = False
                End If
                If (flags And SHOWMULTIPLEIMAGES) <> 0 Then
                    pictDicts(nPictDicts).showMultiple = True
                Else
                    pictDicts(nPictDicts).showMultiple = False
                End If
                ' Only entries loaded from preferences are configurable.
                pictDicts(nPictDicts).configurable = True
                pictDictBuilder.Add(New GeneratedListItem With {.Name = "mnuPictDictChoice_" & CStr(nPictDicts), .Description = pictDicts(nPictDicts).Name})
                nPictDicts = nPictDicts + 1
            End If
        Next i

        ' Menu items are named with the array index, so their check marks are set in the same
        ' order as pictDicts.
        SetGeneratedList(GeneratedList.PictureDictionaries, pictDictBuilder)
        For i = 0 To nPictDicts - 1
            CheckGeneratedListItem(GeneratedList.PictureDictionaries, "mnuPictDictChoice_" & CStr(i), pictDicts(i).effective)
        Next i
	End Sub
	
	''' <summary>
	''' Looks for a symbol folder tree on the drive of the common files location, or on C:\ if that
	''' location does not start with a drive root. It saves the first match as user entry 1 and
	''' returns 1, or returns 0 if nothing is found.
	''' </summary>
	Private Function factoryInit() As Short
		Dim count As Short
		Dim path As String
		Dim drv As String
		Dim varStr As String
		
		varStr = ""
		
		count = 0
		On Error GoTo L0
		' For example, a location starting "D:\" gives the drive root "D:\".
		If Mid(CommonDALNELIOFilesLoc, 3, 1) = "\" Then
			drv = Left(CommonDALNELIOFilesLoc, 3)
		Else
			drv = "C:\"
		End If
		
		' Dir with the Directory attribute can also return plain files, so each hit is checked
		' with GetAttr before it is used.
		path = Dir(drv & "PCS Symbols", FileAttribute.Directory)
		If Len(path) > 0 Then
			drv = drv & path
			If (GetAttr(drv) And FileAttribute.Directory) <> 0 Then
				' The US or UK subfolder decides whether the colour subfolder is spelled "\Color"
				' or "\Colour". A black-and-white folder is the fallback.
				path = Dir(drv & "\US PCS", FileAttribute.Directory)
				If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
					drv = drv & "\" & path
					varStr = "\Color"
				Else
					path = Dir(drv & "\UK PCS", FileAttribute.Directory)
					If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
						drv = drv & "\" & path
						varStr = "\Colour"
					Else
						drv = ""
					End If
				End If
				If Len(drv) > 0 Then
					path = Dir(drv & varStr, FileAttribute.Directory)
					If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
						drv = drv & "\" & path
					Else
						path = Dir(drv & "\Bw", FileAttribute.Directory)
						If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
							drv = drv & "\" & path
						Else
							drv = ""
						End If
					End If
					If Len(drv) > 0 Then
						' An alphabetical layout is stored with options 13 (multiple, alpha,
						' effective). A category layout, below, is stored with 11 (multiple,
						' recursive, effective).
						path = Dir(drv & "\Alpha", FileAttribute.Directory)
						If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
							drv = drv & "\" & path & "\"
							SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictNamePrefix & CStr(1), "PCS Symbols")
							SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictPathPrefix & CStr(1), drv)
							SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(1), CStr(SHOWMULTIPLEIMAGES + DIRISALPHA + DICTEFFECTIVE))
							count = 1
						Else
							path = Dir(drv & "\Cat", FileAttribute.Directory)
							If Len(path) > 0 And ((GetAttr(drv & "\" & path) And FileAttribute.Directory) <> 0) Then
								drv = drv & "\" & path & "\"
								SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictNamePrefix & CStr(1), "PCS Symbols")
								SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictPathPrefix & CStr(1), drv)
								SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(1), CStr(SHOWMULTIPLEIMAGES + SEARCHRECURSIVE + DICTEFFECTIVE))
								count = 1
							End If
						End If
					End If
				End If
			End If
		End If
		
		' The count is saved even when it is 0, so the probe runs only while no count exists.
		SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strRegPictDictCount, CStr(count))
		factoryInit = count
		Exit Function
		
' On any file-system error the count found so far is returned, and the count key is not written.
L0: 
		factoryInit = count
	End Function
	
	''' <summary>
	''' Toggles one dictionary on or off from its menu item. The index is parsed from the item name,
	''' so "mnuPictDictChoice_3" gives 3, and the suffix must be numeric.
	''' </summary>
	Public Sub selectPictureDictionaryToolClick(ByVal ID As String)
		Dim x As Short
		Dim dictOptions As Short
		
        x = CShort(Mid(ID, Len("mnuPictDictChoice_") + 1))

		If x >= 0 And x < nPictDicts Then
			If pictDicts(x).effective Then
                CheckGeneratedListItem(GeneratedList.PictureDictionaries, ID, False)
                pictDicts(x).effective = False
                dictOptions = 0
                nEffectiveDicts = nEffectiveDicts - 1
            Else
                CheckGeneratedListItem(GeneratedList.PictureDictionaries, ID, True)
                pictDicts(x).effective = True
                dictOptions = DICTEFFECTIVE
                nEffectiveDicts = nEffectiveDicts + 1
            End If
			' The full options value is rewritten, not just the effective bit, so the other flags
			' keep their current values.
			If pictDicts(x).recurse Then
                dictOptions = dictOptions + SEARCHRECURSIVE
            End If
            If pictDicts(x).alphaDirs Then
                dictOptions = dictOptions + DIRISALPHA
            End If
            If pictDicts(x).showMultiple Then
                dictOptions = dictOptions + SHOWMULTIPLEIMAGES
            End If
            ' Built-in entries are not saved. User entries are read from key 2 up, or from key 1
            ' while the old numbering is still in place (bV11SettingFixed False).
            If x >= nK3PictureFound Then
                SaveToLocalPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary", strPictDictOptionsPrefix & CStr(x - nK3PictureFound + If(bV11SettingFixed, 2, 1)), CStr(dictOptions))
            End If
        End If
    End Sub
	
	''' <summary>
	''' Called from outside a search to stop it. It returns True only if a search was running, in
	''' which case the loops end at their next check.
	''' </summary>
	Function pictDictInterrupt() As Boolean
		If searching Then
			pictDictInterrupt = True
			searchInterrupted = True
		Else
			pictDictInterrupt = False
		End If
	End Function
	
	
	''' <summary>
	''' Main lookup entry point. It searches the indexed dictionary and then the folder
	''' dictionaries, then either reports failure or sizes and tiles the result windows.
	''' </summary>
	Public Sub pictureDictionaryLookup(ByVal strWord As String, ByVal StandAlone As Boolean, ByVal hWnd As Integer)
		Dim pictureAdded As Short
		Dim pictureFound As Short
		Dim result As Short
		Dim path As String
		Dim filenum As Integer
		Dim vert, horz As Integer
		
		' Loads dictionaries on first use only, because force is False.
		initPictureDictionary(False)
		
        ' Per-lookup state: the result windows start unopened and the HTML buffer starts empty, so
        ' the helpers create fresh windows.
        openPictureDoc = 0
        openIEDoc = 0
        animatedGIFStr = ""
		oldReadDocTag = gReadDocTag
        warnedOnce = False
        searchInterrupted = False
        searching = True ' Searching is global so we can be interrupted

        ' Search the indexed dictionary if present
        pictureFound = SearchIndexedPictureDictionary(strWord)

        ' Exclude meaningless search terms
        Dim notAllowed As Boolean = False
        ' These words are Windows reserved device names. Used as a file name after the folder
        ' path, they would not point to a real image file, so the folder search is skipped for
        ' them.
        Dim aList = New String() {"aux", "con", "prn", "nul", "com", "lpt"}
        For Each s In aList
            If LCase(strWord).Equals(s) Then
                notAllowed = True
                Exit For
            End If
        Next

        If notAllowed Then
            pictureAdded = 0
        Else
            pictureAdded = searchAllDicts(strWord, True)
        End If
        searching = False
		
		' The failure message depends on the state: with no dictionaries the user is offered the
		' setup dialog; with none switched on, a hint is shown; otherwise the word is reported as
		' not found, with different text if the search was interrupted.
		If pictureAdded = 0 And pictureFound = 0 Then
            logUserEvent(LogCode.PictureDictionary.SearchFailed, strWord, "")
            If nPictDicts = 0 Then
                result = DALNELIOBox(LocaleModule.GetMsg(8990), "", MB_YESNO, MB_ICONQUESTION, False, 0)
                If result = IDYES Then
                    frmPictureDictionaries.ShowDialog()
                End If
            Else
                If nEffectiveDicts = 0 Then
                    DALNELIOBox(LocaleModule.GetMsg(8989) & vbCrLf & LocaleModule.GetMsg(8986) & vbCrLf & LocaleModule.GetMsg(8980), "NADANADA", MB_OK, -1, False, 0)
                Else
                    If searchInterrupted Then
                        Call DALNELIOBox(LocaleModule.GetMsg(8984) & strWord & LocaleModule.GetMsg(8975), "NADANADA", MB_OK, -1, False, 0)
                    Else
                        Call DALNELIOBox(LocaleModule.GetMsg(8984) & strWord & """", "NADANADA", MB_OK, -1, False, 0)
                    End If
                End If
            End If
		Else
            logUserEvent(LogCode.PictureDictionary.SearchComplete, strWord, "")
            ' The result window is scrolled to the top, write-protected again, and sized to fit
            ' the widest image plus window chrome.
            If openPictureDoc > 0 Then
                With captureModule.Document(openPictureDoc).TextBox1
                    .SelLength = 0
                    .SelStart = setSelStart
                    .SelLength = 0
                    .ScrollVert = 0
                    .WriteProtect = -1
                    If Not StandAlone Then
                        TileDocs(1, oldReadDocTag, openPictureDoc)
                    End If
                    GET_LINETOPHEIGHT(captureModule.Document(openPictureDoc).TextBox1, .CurPar, 0, vert, horz)
                    ' Twips are converted to pixels. For example, an image width of 1500 twips at
                    ' 15 twips per pixel gives 100, plus 18 padding and the vertical scrollbar and
                    ' border widths.
                    vert = CInt((vert + horz + horz) / gTwipsPerPixel)
                    horz = CInt(imgWidth / gTwipsPerPixel)
                    vert = vert + 18
                    horz = horz + 18

                    vert = vert + (GetSystemMetrics(SM_CYCAPTION) + GetSystemMetrics(SM_CYFRAME) + (4 * GetSystemMetrics(SM_CYBORDER)))
                    horz = horz + ((2 * GetSystemMetrics(SM_CXBORDER)) + GetSystemMetrics(SM_CXVSCROLL))
                    captureModule.Document(openPictureDoc).SetBounds(captureModule.Document(openPictureDoc).Left, captureModule.Document(openPictureDoc).Top, horz, vert)
                End With
            End If

            ' Animated GIFs cannot go in the text document, so they are written as an HTML page in
            ' the temp folder and shown in the browser-control document.
            If openIEDoc > 0 And Len(animatedGIFStr) > 0 Then
                'create the html doc
                path = gTempPath & "\result.htm"
                filenum = FreeFile()
                FileOpen(filenum, path, OpenMode.Output, OpenAccess.Default, OpenShare.LockReadWrite)
                PrintLine(filenum, "<html>")
                PrintLine(filenum, "<body>")
                PrintLine(filenum, animatedGIFStr)
                PrintLine(filenum, "</body>")
                PrintLine(filenum, "</html>")
                FileClose(filenum)
                captureModule.Document(openIEDoc).DisplayFileInIEControl(path)
                If openPictureDoc > 0 Then
                    With captureModule.Document(openPictureDoc)
                        .SavePosition()
                        TileDocs(1, openPictureDoc, openIEDoc) 'KLUDGE don't know why I have to do this function to avoid the Flash
                    End With
                Else
                    If Not StandAlone Then
                        TileDocs(1, oldReadDocTag, openIEDoc)
                    End If
                End If
            End If
            ClearStatusDisplay()
            gMDIParent.Cursor = System.Windows.Forms.Cursors.Default
        End If
	End Sub

    ''' <summary>
    ''' Creates a read-only dictionary window. It returns 1 on success and 0 on failure, not the
    ''' tag, so callers read the new tag with ActiveDocumentTag.
    ''' </summary>
    Public Function newPictureDoc() As Short
        Dim wasWaiting As Boolean
        Dim pictureDoc As Short = 0

        On Error GoTo L0

        ' The document limit is checked first, so no waiting cursor or anchor change happens when
        ' no window can be opened.
        If Not allowAnotherDoc() Then
            newPictureDoc = 0
            Exit Function
        End If

        wasWaiting = CheckAlreadyWaiting()
        If Not wasWaiting Then
            WaitPointers()
        End If
        Dim oldActive As Short = ActiveDocumentTag()
        RemoveAnchorSelection(oldActive, True)

        pictureDoc = CreateNewDocument()

        ' The window is disabled while flagged read-only and as a dictionary window, then enabled
        ' and shown. The flags are applied again after Show before activation.
        With Document(pictureDoc)
            .Enabled = False 'Prep the document to be activated
            .FileReadOnly = True
            .DocEditingEnabled = False
            .IsDictionaryWindow = True
            bLockStatusText = True
            .UpdateEditingDisabledCaption()
            .Enabled = True
            .currentFileFormat = FileFormat.TEXT
            .Show
            .FileReadOnly = True
            .DocEditingEnabled = False
            .IsDictionaryWindow = True
            .bStillSettingUp = False
            .HandleActivation()
            newPictureDoc = 1
            StartTimelock()
            CheckEditState(pictureDoc)
            GetThumbnail(-1)
            If Not wasWaiting Then
                ActivePointers()
            End If
            InitialReplaceDocumentText(pictureDoc)
            bLockStatusText = False

            On Error Resume Next
            .Activate()
        End With

        Exit Function

' On failure a partly created document is closed and the previously active one is reactivated, so
' the user is not left without an active document.
L0:
        If pictureDoc <> 0 Then
            CloseFile()
        End If
        On Error Resume Next
        If oldActive <> 0 Then
            Document(oldActive).Activate()
        End If
        CheckEditState(oldActive)
        bLockStatusText = False
        ClearStatusDisplay()
        newPictureDoc = 0
    End Function

    ''' <summary>
    ''' Returns True only for a file whose name ends in ".gif" (case-insensitive) and whose image
    ''' has more than one time frame. A file that fails to load counts as not animated.
    ''' </summary>
    Private Function isAnimatedGIF(ByVal PathName As String) As Boolean
        Dim bitmap As Bitmap
        If InStr(Len(PathName) - 4, PathName, ".gif", CompareMethod.Text) > 0 Then
            Try
                bitmap = New Bitmap(PathName)
            Catch ex As Exception
                isAnimatedGIF = False
                Exit Function
            End Try
            ' The frame count along the time dimension is above 1 only for animated images.
            If bitmap.GetFrameCount(System.Drawing.Imaging.FrameDimension.Time) > 1 Then
                isAnimatedGIF = True
            Else
                isAnimatedGIF = False
            End If
            bitmap.Dispose()
        Else
            isAnimatedGIF = False
        End If
    End Function

    ''' <summary>
    ''' HTML fragments for animated images, collected during one lookup and written out at its end.
    ''' </summary>
    Dim animatedGIFStr As String

	''' <summary>
	''' Routes each image to the HTML or the text result window, so one lookup can fill both.
	''' </summary>
	Private Sub addImageToDoc(ByVal strWord As String, ByVal pictureFile As String)
        If isAnimatedGIF(pictureFile) Then
            addImageToIEDoc(strWord, pictureFile)
        Else
            addImageToTextDoc(strWord, pictureFile)
        End If
    End Sub

    ''' <summary>
    ''' The first animated image creates the HTML window. Each image then adds a centred table with
    ''' the picture and the word in bold as its caption.
    ''' </summary>
    Private Sub addImageToIEDoc(ByVal strWord As String, ByVal pictureFile As String)
        On Error GoTo L0
        If openIEDoc = 0 Then
            openIEDoc = newPictureDoc()
            If openIEDoc > 0 Then
                openIEDoc = ActiveDocumentTag()
                With Document(openIEDoc)
                    .SetIsIEControl()
                    .Text = strWord
                    .CopyProtected = True
                    .NoPrinting = True
                End With
            End If
        End If
        If openIEDoc > 0 Then
            animatedGIFStr = animatedGIFStr & "<p><table border=0>" & vbCrLf
            animatedGIFStr = animatedGIFStr & "<tr><td align=center><img src=""" & pictureFile & """></td></tr>" & vbCrLf
            animatedGIFStr = animatedGIFStr & "<tr><td align=center><font face = ""Arial"" size=5><b>" & strWord & "</b></td></tr>" & vbCrLf
            animatedGIFStr = animatedGIFStr & "</table>" & vbCrLf
        End If
        Exit Sub
' Errors are reported through Assert and execution resumes at the next statement, so one bad image
' does not stop the lookup.
L0:
        Assert(0, "addImageToIEDoc")
        Resume Next
    End Sub

	''' <summary>
	''' The first image creates the text window, titled with the word. Each image is inserted as an
	''' OLE picture followed by a bold caption paragraph.
	''' </summary>
	Private Sub addImageToTextDoc(ByVal strWord As String, ByVal pictureFile As String)
		Dim width As Integer
		Dim height As Integer
		
		If openPictureDoc > 0 Then
            With captureModule.Document(openPictureDoc).TextBox1
                ' The document is write-protected again in pictureDictionaryLookup once all images
                ' have been added.
                .WriteProtect = 2
                .CtlSelect = 1
                .OleObject = "atxpic:" & pictureFile ' Add image to the document
                ATX_CURTOXY(captureModule.Document(openPictureDoc).TextBox1, .CurPar, .CurChar, width, height)
                ' Only the widest image is kept, because the window is sized from it.
                If width > imgWidth Then
                    imgWidth = width
                End If
                .CtlSelect = 1
                .SelFText = "\pard \par " & strWord & " \par"
                .FontBold = True
            End With
		Else
            openPictureDoc = newPictureDoc()
			If openPictureDoc > 0 Then
				openPictureDoc = ActiveDocumentTag()
				UpdateStatusDisplay(LocaleModule.GetMsg(8985))
                With captureModule.Document(openPictureDoc)
                    .Text = strWord
                    With .TextBox1
                        .WriteProtect = 2
                        .OleObject = "atxpic:" & pictureFile
                        ATX_CURTOXY(captureModule.Document(openPictureDoc).TextBox1, .CurPar, .CurChar, width, height)
                        imgWidth = width
                        .CtlSelect = 1
                        .SelFText = "\pard \par " & strWord & " \par"
                        .FontBold = True
                        ' The selection start applied later in pictureDictionaryLookup, when the
                        ' window is finalized.
                        setSelStart = 2
                    End With
                End With
			End If
		End If
	End Sub
	
	''' <summary>
	''' Shows at most one error per lookup. It uses the scripting FileSystemObject to tell a drive
	''' that is not ready (the message names the drive letter) from a dictionary folder that cannot
	''' be read.
	''' </summary>
	Private Sub searchError(ByRef drvPath As String, ByRef DictIndex As Short)
		Dim errString As String
		
		On Error GoTo L0
		If Not warnedOnce Then
			Dim fso, drv As Object
			'Find out if it is a networked drive.

            fso = CreateObject("Scripting.FileSystemObject")
            drv = fso.GetDrive(fso.GetDriveName(drvPath))
			If drv.IsReady Then
				errString = LocaleModule.GetMsg(8988) & pictDicts(DictIndex).Name & LocaleModule.GetMsg(8976)
			Else
				errString = LocaleModule.GetMsg(8982) & drv.driveLetter & LocaleModule.GetMsg(8978) & vbCrLf & LocaleModule.GetMsg(8983) & pictDicts(DictIndex).Name & LocaleModule.GetMsg(8977)
			End If
            Call DALNELIOBox(errString, "NADANADA", MB_OK, -1, False, 0)
			warnedOnce = True
		End If
		Exit Sub
' If the drive check itself fails, a general message is used. For Dutch and German the dictionary
' name is placed first.
L0: 
		If Language.LangIsDutch(gProductLanguage) Or Language.LangIsGerman(gProductLanguage) Then
			errString = pictDicts(DictIndex).Name & LocaleModule.GetMsg(8987) & LocaleModule.GetMsg(8976)
		Else
			errString = LocaleModule.GetMsg(8987) & pictDicts(DictIndex).Name & LocaleModule.GetMsg(8976)
		End If
        Call DALNELIOBox(errString, "NADANADA", MB_OK, -1, False, 0)
        warnedOnce = True
    End Sub
	
	''' <summary>
	''' Searches one folder for the word. It returns 0 if nothing is found; otherwise 1 for the main
	''' picture plus one for each numbered variant shown.
	''' </summary>
	Private Function searchDirectory(ByVal strWord As String, ByVal path As String, ByRef DictIndex As Short) As Short
        Dim fName As String
        Dim pictName As String
        Dim tName As String
        Dim extIndex As Short
        Dim extIndex2 As Short
        Dim wasOK As Boolean
        Dim target As String

        target = ""
        searchDirectory = 0
		If searchInterrupted Then
            Exit Function
        End If
		' The candidate is folder plus word plus extension, for example "C:\Pics\" & "cat" &
		' ".jpg". Extensions are tried in table order, and the first file that exists wins.
		pictName = path & strWord
		On Error GoTo L0
		For extIndex = 0 To nPictExtensions - 1
			fName = pictName & pictExtensions(extIndex)
			If Not FileExists(fName) Then
				wasOK = False
			Else
				wasOK = True
				If extIndex >= nPictExtensionsFirstLink Then 'We found a .lnk file.  Need to find out what it points at
                    frmStartupControls1.Dictionary.AHD.resolveLink(fName, target)
                    If Len(target) > 0 Then
                        wasOK = True
                        fName = target
                    Else
                        wasOK = False
                    End If
                End If
            End If
            If wasOK Then
                addImageToDoc(strWord, fName)
                ' The count is raised only if a result window actually opened, because adding the
                ' image can fail to create one.
                If openPictureDoc > 0 Or openIEDoc > 0 Then 'We found one
                    searchDirectory = 1
                    If pictDicts(DictIndex).showMultiple Then
                        For extIndex2 = 0 To nPictExtensions - 1
                            tName = pictName & " *" & pictExtensions(extIndex2)
                            fName = Dir(tName, FileAttribute.Normal)
                            While fName <> ""
                                ' A variant such as "cat 2.jpg" is accepted only if the character
                                ' just before the extension is a digit. Here, length 9 minus
                                ' extension length 4 gives position 5, which is "2". The caption
                                ' is the name without its extension, "cat 2".
                                If IsANumber(Asc(Mid(fName, Len(fName) - Len(pictExtensions(extIndex2)), 1))) Then
                                    If extIndex2 >= nPictExtensionsFirstLink Then
                                        frmStartupControls1.Dictionary.AHD.resolveLink(path & fName, target)
                                        If Len(target) > 0 Then
                                            addImageToDoc(Mid(fName, 1, Len(fName) - Len(pictExtensions(extIndex2))), target)
                                            searchDirectory = searchDirectory + 1
                                        End If
                                    Else
                                        addImageToDoc(Mid(fName, 1, Len(fName) - Len(pictExtensions(extIndex2))), path & fName)
                                        searchDirectory = searchDirectory + 1
                                    End If
                                End If
                                fName = Dir()
                            End While
                        Next extIndex2
                    End If
                End If
                ' After the first matching extension the folder search ends. Variants are looked
                ' for only when a main picture was found.
                Exit Function
            End If
        Next extIndex
		Exit Function
		
L0: 
		searchError(path, DictIndex)
		Exit Function
		
	End Function
	
	''' <summary>
	''' Empties the visited-folder list. searchAllDicts calls this at the start of each pass.
	''' </summary>
	Private Sub initSearchedDirectories()
		nSearchedDirectories = 0
        ReDim searchedDirectories(nSearchedDirectories)
    End Sub

	''' <summary>
	''' Returns True if the folder was already searched. Otherwise it records the folder and returns
	''' False, so each folder is searched once per pass even when shortcuts lead back to it.
	''' </summary>
	Private Function searchedHere(ByRef path As String) As Boolean
		Dim i As Short
		
		For i = 0 To nSearchedDirectories - 1
			If path = searchedDirectories(i) Then
				searchedHere = True
				Exit Function
				
			End If
		Next 
        ReDim Preserve searchedDirectories(nSearchedDirectories)
		searchedDirectories(nSearchedDirectories) = path
		nSearchedDirectories = nSearchedDirectories + 1
		searchedHere = False
	End Function
	
	''' <summary>
	''' Depth-first search of a folder and its subfolders, including folders reached through
	''' shortcuts. It returns the number of pictures added.
	''' </summary>
	Private Function searchDirectoryRecursive(ByVal strWord As String, ByVal path As String, ByRef DictIndex As Short) As Short
        Dim subDir() As String
        Dim i As Short
        Dim fName As String
        Dim target As String = ""
        Dim dirCount As Short
        Dim result As Short
		
        searchDirectoryRecursive = 0
		On Error GoTo L0
		If searchInterrupted Then
            Exit Function
		End If
		' Already-searched folders return 0, which stops cycles through folder shortcuts.
		If searchedHere(path) Then
			Exit Function
		Else
			result = searchDirectory(strWord, path, DictIndex)
			' Without show-all, a hit in this folder ends the search before any subfolders are
			' listed.
			If result > 0 And Not pictDictShowAllMatches Then
				searchDirectoryRecursive = result
			Else
				' Lets the interface process events, such as an interrupt request, during long
				' scans.
				System.Windows.Forms.Application.DoEvents()
				'First find out if there are any subdirectories and put their names in an array
				dirCount = 0
				ReDim subDir(0)
                ' All subfolder names are collected before recursing, because Dir keeps a single
                ' enumeration state that a nested Dir call would reset.
                fName = Dir(path, FileAttribute.Directory)
                While fName <> ""
                    If fName <> "." And fName <> ".." Then
                        If (GetAttr(path & fName) And FileAttribute.Directory) <> 0 Then
                            ReDim Preserve subDir(dirCount)
                            subDir(dirCount) = path & fName
                            dirCount = dirCount + 1
                        Else
                            ' A shortcut whose target is a folder is followed like a subfolder.
                            ' The stored target gets a trailing backslash when the recursive call
                            ' is made.
                            If StrComp(Mid(fName, Len(fName) - 3), ".lnk", CompareMethod.Text) = 0 Then 'A shortcut.  Lets chase this thing down
                                If frmStartupControls1.Dictionary.AHD.linkTargetIsDirectory(path & fName, target) <> 0 Then
                                    ReDim Preserve subDir(dirCount)
                                    subDir(dirCount) = target
                                    dirCount = dirCount + 1
                                End If
                            End If
                        End If
                    End If
                    If searchInterrupted Then
                        Exit Function
                    End If
                    fName = Dir()
                End While
                'Now, if there are any subdirs then search them recursively
                'If we've already found what we are looking for, then we settle for the first version of it
                If dirCount > 0 Then
                    For i = 0 To dirCount - 1
                        result = result + searchDirectoryRecursive(strWord, subDir(i) & "\", DictIndex)
                        If result > 0 And Not pictDictShowAllMatches Then
                            searchDirectoryRecursive = result
                            Exit Function
                        End If
                        If searchInterrupted Then
                            Exit Function
                        End If
                    Next i
                End If
            End If
        End If
        ' The total includes pictures from this folder and from every subfolder searched.
        searchDirectoryRecursive = result
        Exit Function
L0: 
        searchError(path, DictIndex)
    End Function

	''' <summary>
	''' Searches one folder dictionary according to its layout: the first-letter subfolder, a
	''' recursive search, or the root folder only. The indexed entry is skipped here because
	''' SearchIndexedPictureDictionary handles it.
	''' </summary>
	Private Function searchDictI(ByVal strWord As String, ByRef DictIndex As Short) As Short
        Dim alphaCharString As String
        Dim tPath As String

        searchDictI = 0

        On Error GoTo L0
        If pictDicts(DictIndex).rootPath.Equals(indexFile) Then
            Exit Function
        End If

        If DirExists(pictDicts(DictIndex).rootPath) Then
            If pictDicts(DictIndex).alphaDirs Then
                ' For example, "cat" in an alphabetical dictionary rooted at "D:\Pics\" searches
                ' "D:\Pics\c\".
                alphaCharString = Mid(strWord, 1, 1) ' Could extend this to dig into subdirectories
                tPath = pictDicts(DictIndex).rootPath & alphaCharString & "\"
                searchDictI = searchDirectory(strWord, tPath, DictIndex)
            ElseIf pictDicts(DictIndex).recurse Then
                searchDictI = searchDirectoryRecursive(strWord, pictDicts(DictIndex).rootPath, DictIndex)
            Else
                searchDictI = searchDirectory(strWord, pictDicts(DictIndex).rootPath, DictIndex)
            End If
        Else
            ' A missing root folder is reported through searchError and gives 0.
            searchError(pictDicts(DictIndex).rootPath, DictIndex)
            Exit Function
        End If
        Exit Function
L0:
        searchError(pictDicts(DictIndex).rootPath, DictIndex)
    End Function

	''' <summary>
	''' Returns a singular guess for an English plural, or "" if none applies; Dutch always gives
	''' "". Examples: "ponies" gives "pony", "boxes" gives "box", "cards" gives "card", and the
	''' four-letter "cats" gives "cat". Words of three letters or fewer give "".
	''' </summary>
	Private Function stemWord(ByVal strWord As String) As String
        stemWord = ""
        If Language.LangIsDutch(gProductLanguage) Then
            Exit Function
        End If
        If Len(strWord) > 4 Then
            If LCase(Mid(strWord, Len(strWord) - 2, 3)) = "ies" Then
                stemWord = Mid(strWord, 1, Len(strWord) - 3) & "y"
            ElseIf LCase(Mid(strWord, Len(strWord) - 1, 2)) = "es" Then
                stemWord = Mid(strWord, 1, Len(strWord) - 2)
            ElseIf LCase(Mid(strWord, Len(strWord), 1)) = "s" Then
                stemWord = Mid(strWord, 1, Len(strWord) - 1)
            End If
        ElseIf Len(strWord) > 3 Then
            If LCase(Mid(strWord, Len(strWord), 1)) = "s" Then
                stemWord = Mid(strWord, 1, Len(strWord) - 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' A second guess for "-es" plurals that keep the "e". For example, "horses" gives "horse",
    ''' where stemWord would give "hors".
    ''' </summary>
    Private Function stemWord2(ByVal strWord As String) As String
        stemWord2 = "" 'Handle words for which we need to add an "e"
        If Language.LangIsDutch(gProductLanguage) Then
            Exit Function
        End If
        If Len(strWord) > 4 Then
            If LCase(Mid(strWord, Len(strWord) - 1, 2)) = "es" Then
                stemWord2 = Mid(strWord, 1, Len(strWord) - 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Searches every effective dictionary in order and returns the picture count. Without show-all
    ''' it stops at the first dictionary that finds something. recurse here only allows the fallback
    ''' retries, not subfolder searching.
    ''' </summary>
    Private Function searchAllDicts(ByVal strWord As String, ByRef recurse As Boolean) As Short
        Dim i As Short
        Dim foundcount As Short
        Dim stemedWord As String

        searchAllDicts = 0
        If searchInterrupted Then
            Exit Function
        End If
        ' The visited list is reset for each call, so a retry with another spelling searches the
        ' same folders again.
        initSearchedDirectories()
        For i = 0 To nPictDicts - 1
            If pictDicts(i).effective Then
                foundcount = searchDictI(strWord, i)
                If foundcount > 0 Then
                    searchAllDicts = searchAllDicts + foundcount
                    If Not pictDictShowAllMatches Then
                        Exit Function
                    End If
                End If
            End If
            If searchInterrupted Then
                Exit Function
            End If
        Next i
        ' The retries run only when nothing was found and the search was not interrupted.
        If searchAllDicts > 0 Or searchInterrupted Then
            Exit Function
        End If
        ' Up to three retries run in order, and the first one that finds anything wins: stemWord,
        ' then stemWord2, then the word with "1" appended, as in "cat1". Each retry passes False,
        ' so retries never start further retries.
        If stemTerm And recurse Then 'Test if it's a plural word
            stemedWord = stemWord(strWord)
            If Len(stemedWord) > 0 Then
                foundcount = searchAllDicts(stemedWord, False) ' Don't recurse
                If foundcount > 0 Then
                    searchAllDicts = foundcount
                    Exit Function
                End If
            End If
            stemedWord = stemWord2(strWord)
            If Len(stemedWord) > 0 Then
                foundcount = searchAllDicts(stemedWord, False)
                If foundcount > 0 Then
                    searchAllDicts = foundcount
                    Exit Function
                End If
            End If
            foundcount = searchAllDicts(strWord & "1", False)
            If foundcount > 0 Then
                searchAllDicts = foundcount
            End If
        End If

        Exit Function
	End Function

    ''' <summary>
    ''' Makes a saved path exist on this system: if the folder is missing, it swaps the 32-bit and
    ''' 64-bit program folder names depending on the operating system, and restores the original if
    ''' the swapped path is missing too. sPath is changed in place.
    ''' </summary>
    Private Sub checkPictDictPath(ByRef sPath As String) ' V11 and earlier GISE saved the Program Files folder, not program files (x86)
        Dim pathHold As String = sPath
        ' The replacement needs a backslash after the folder name. For example, "C:\Program
        ' Files\X" becomes "C:\Program Files (x86)\X" on a 64-bit system when the first path does
        ' not exist.
        If sPath.Contains("\Program Files (x86)") Then
            If Not Environment.Is64BitOperatingSystem Then
                If Not IO.Directory.Exists(sPath) Then
                    sPath = sPath.Replace("\Program Files (x86)\", "\Program Files\")
                    If Not IO.Directory.Exists(sPath) Then
                        sPath = pathHold
                    End If
                End If
            End If
        ElseIf sPath.Contains("\Program Files") Then
            If Environment.Is64BitOperatingSystem Then
                If Not IO.Directory.Exists(sPath) Then
                    sPath = sPath.Replace("\Program Files\", "\Program Files (x86)\")
                    If Not IO.Directory.Exists(sPath) Then
                        sPath = pathHold
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queries the indexed dictionary, but only through an effective entry whose rootPath is the
    ''' index file. Each result is added with its description as the caption, and the number of
    ''' entries found is returned.
    ''' </summary>
    Private Function SearchIndexedPictureDictionary(strWord As String) As Short
        Dim found As Short = 0
        Dim i As Short

        For i = 0 To nPictDicts - 1
            If pictDicts(i).effective And pictDicts(i).rootPath.Equals(indexFile) Then
                Dim entries As List(Of IndexedPictureDictionary.PictureEntry) = indexedPicDict.Search(strWord)
                ' The loop stops at the first marker entry that returns results; a marker with no
                ' results lets the loop continue.
                If entries.Count > 0 Then
                    For Each entry As IndexedPictureDictionary.PictureEntry In entries
                        addImageToDoc(entry.Description, entry.SourceFile)
                    Next entry
                    found = entries.Count
                    Exit For ' Only search first found index file
                End If
            End If
        Next
        Return found
    End Function

End Module
