' Describes an opened file in a form that can be saved as a string and later checked and reopened.
' The abstract base fixes the contract and parses saved text, choosing a subclass from an
' identifier prefix. One subclass stands for a plain file path opened through OpenFile; the other
' stands for a library item with a student name and read-only flag, opened through
' OpenFileFromNetLibrary. Serialize writes "Identifier|..." so that Deserialize can route the text
' back. Option Compare Text makes the = and Select Case string comparisons here case-insensitive.
Option Compare Text

Public MustInherit Class LoadedFileInfo
	Public MustOverride Function Serialize() As String
	Public MustOverride Overrides Function Equals(obj As Object) As Boolean
	Public MustOverride Function Exists() As Boolean
	Public MustOverride ReadOnly Property Path As String
	Protected MustOverride Function OpenInternal() As Boolean

	Public Shared Function Deserialize(str As String) As LoadedFileInfo
		' Splits at the first '|' only. Text with no '|' is taken as a bare file-system path, and
		' "FileSystem|C:\doc.rtf" gives the path C:\doc.rtf. "UniversalLibrary|p|s|True" hands
		' "p|s|True" to the library parser, and any other prefix gives Nothing.
		Dim pieces As String() = str.Split({"|"c}, 2)
		If pieces.Length < 2 Then
			Return FileSystemLoadedFileInfo.DeserializeIdentifiedPart(pieces(0))
		Else
			Select Case pieces(0)
				Case "FileSystem" : Return FileSystemLoadedFileInfo.DeserializeIdentifiedPart(pieces(1))
				Case "UniversalLibrary" : Return UniversalLibraryLoadedFileInfo.DeserializeIdentifiedPart(pieces(1))
				Case Else : Return Nothing
			End Select
		End If
	End Function

	''' <summary>
	''' Public entry point that forwards to each subclass's OpenInternal.
	''' </summary>
	Public Function Open() As Boolean
		Return OpenInternal()
	End Function
End Class

Public Class FileSystemLoadedFileInfo
	Inherits LoadedFileInfo

	Public Const Identifier As String = "FileSystem"

	Private filePath As String
	Public Sub New(filePath As String)
		Me.filePath = filePath
	End Sub

	Public Overrides ReadOnly Property Path As String
		Get
			Return filePath
		End Get
	End Property

	Public Overrides Function Equals(obj As Object) As Boolean
		If TypeOf (obj) Is FileSystemLoadedFileInfo Then
			Dim other As FileSystemLoadedFileInfo = obj
			' Paths are compared with = under Option Compare Text, so paths that differ only in
			' letter case are equal.
			Return Me.Path = other.Path
		End If
		Return False
	End Function

	Public Shared Function DeserializeIdentifiedPart(str As String) As FileSystemLoadedFileInfo
		Return New FileSystemLoadedFileInfo(str)
	End Function

	Public Overrides Function Serialize() As String
		Return String.Format("{0}|{1}", Identifier, Path)
	End Function

	Protected Overrides Function OpenInternal() As Boolean
		' A nonzero result from OpenFile is taken as success.
		Return OpenFile(Path, False, "", False, False, False, False, False, False, "") <> 0
	End Function

	Public Overrides Function Exists() As Boolean
		Return IO.File.Exists(Path)
	End Function
End Class

Public Class UniversalLibraryLoadedFileInfo
	Inherits LoadedFileInfo

	Public Const Identifier As String = "UniversalLibrary"

	Public ReadOnly StudentName As String
	Public ReadOnly IsReadOnly As Boolean

	Private filePath As String
	Public Sub New(path As String, studentName As String, isReadOnly As Boolean)
		filePath = path
		Me.StudentName = studentName
		Me.IsReadOnly = isReadOnly
	End Sub

	Public Overrides ReadOnly Property Path As String
		Get
			Return filePath
		End Get
	End Property

	Public Shared Shadows Function DeserializeIdentifiedPart(str As String) As UniversalLibraryLoadedFileInfo
		Dim pieces As String() = str.Split({"|"c})
		' Needs exactly three parts, so a path or student name containing '|' gives Nothing, as
		' does a flag TryParse cannot read. Serialize writes the flag as True or False, which
		' TryParse accepts.
		If pieces.Length = 3 Then
			Dim isReadOnly As Boolean
			If Boolean.TryParse(pieces(2), isReadOnly) Then
				Return New UniversalLibraryLoadedFileInfo(pieces(0), pieces(1), isReadOnly)
			End If
		End If
		Return Nothing
	End Function

	Public Overrides Function Equals(obj As Object) As Boolean
		If TypeOf (obj) Is UniversalLibraryLoadedFileInfo Then
			Dim other As UniversalLibraryLoadedFileInfo = obj
			Return Me.Path = other.Path And
					Me.StudentName = other.StudentName And
					Me.IsReadOnly = other.IsReadOnly
		End If
		Return False
	End Function

	Public Overrides Function GetHashCode() As Integer
		' Sums in a Long so the three weighted terms cannot overflow. Mod Integer.MaxValue keeps
		' the sign and brings the result inside Integer range for CInt. TextHash gives equal
		' hashes to values that are equal under Option Compare Text, matching Equals.
		Dim hash As Long = 13
		hash += 23L * TextHash(Path)
		hash += 23L * TextHash(StudentName)
		hash += 23L * IsReadOnly.GetHashCode()
		Return CInt(hash Mod Integer.MaxValue)
	End Function

	' Hashes text the same way Option Compare Text compares it.
	Private Shared Function TextHash(text As String) As Integer
		Return System.Globalization.CultureInfo.CurrentCulture.CompareInfo.GetSortKey(text,
			System.Globalization.CompareOptions.IgnoreCase Or
			System.Globalization.CompareOptions.IgnoreKanaType Or
			System.Globalization.CompareOptions.IgnoreWidth).GetHashCode()
	End Function

	Protected Overrides Function OpenInternal() As Boolean
		Return OpenFileFromNetLibrary(Path, StudentName, IsReadOnly, False, False)
	End Function

	Public Overrides Function Serialize() As String
		Return String.Format("{0}|{1}|{2}|{3}", Identifier, Path, StudentName, IsReadOnly)
	End Function

	Public Overrides Function Exists() As Boolean
		' Reports False when no UniLibAccessor is available.
		Return If(UniLibAccessor Is Nothing, False, UniLibAccessor.Exists(Path))
	End Function
End Class
