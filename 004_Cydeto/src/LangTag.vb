' Holds one language tag: a position, length, colour, voice colour, voice and gender, with
' identity decided by position alone. A shared check accepts .rtf, .kes and .pdf documents; for
' any other type it offers to save the active document under another name and reopen it. A shared
' parser splits a highlight's tag text into speaker name and gender parts.
Imports FILESYSTEMLib

Public Class LangTag
	Private _position As Integer
	Private _color As Integer
	Private _length As Integer
	Private _Voice As String
	Private _gender As String
	Private _voiceColor As Integer

	Public Property VoiceColor As Integer
		Get
			Return Me._voiceColor
		End Get
		Set(ByVal value As Integer)
			Me._voiceColor = value
		End Set
	End Property

	Public Property Position As Integer
		Get
			Return _position
		End Get
		Set(ByVal value As Integer)
			_position = value
		End Set
	End Property

	Public Property Color As Integer
		Get
			Return _color
		End Get
		Set(ByVal value As Integer)
			' Zero is stored as -1, so a colour of 0 can never be read back.
			If value <> 0 Then
				_color = value
			Else
				_color = -1
			End If
		End Set
	End Property

	Public Property Length As Integer
		Get
			Return _length
		End Get
		Set(ByVal value As Integer)
			_length = value
		End Set
	End Property

	Public Property Voice As String
		Get
			Return _Voice
		End Get
		Set(ByVal value As String)
			_Voice = value
		End Set
	End Property

	Public Property Gender As String
		Get
			Return _gender
		End Get
		Set(ByVal value As String)
			_gender = value
		End Set
	End Property

	''' <summary>
	''' Hash and equality both use Position only, so two tags at the same position count as
	''' duplicates in hashed collections even when colour, voice or gender differ.
	''' </summary>
	Public Overrides Function GetHashCode() As Integer
		Return Me.Position.GetHashCode
	End Function

	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		Dim LT As LangTag
		LT = obj
		If LT Is Nothing Then Return False
		Return Me.Position = LT.Position
	End Function

	Public Shared Function IsFileSupportedForLangtagging(ByVal file As String) As Boolean
		Dim fileTypes As New List(Of String) From {".rtf", ".kes", ".pdf"}
		If fileTypes.Any(Function(x) file.EndsWith(x)) Then
			Return True
		End If

		'add/remove file types in the list as needed.
		Dim result As Integer

		' If the user answers yes, the save-as runs and the active document's caption name is
		' tested again. If it now has a supported extension, the file under gDocPath is closed and
		' reopened. True is returned once the extension passes, whether or not that file was
		' found.
		result = DALNELIOBox(GetMsg(10317), GetMsg(1306), MB_YESNO, MB_ICONQUESTION, False, 0)
		If result = IDYES Then
			SaveAsCommand()
			file = Document(ActiveDocumentTag()).GetMyCaptionName
			If fileTypes.Any(Function(x) file.EndsWith(x)) Then
				Dim filePath As String
				filePath = IO.Path.Combine(Cydeto.gDocPath, file)
				If FileExists(filePath) Then
					CloseFile()
					OpenFile(filePath, True, "", False, False, False, False, False, False, "")
				End If
				Return True
			End If
		End If

		Return False
	End Function

	''' <summary>
	''' Splits the highlight tag on ';' and '='; a tag with no ';' yields two empty strings. For
	''' "Name=Voice;Gender=Female", isGender returns {"Female"}. Otherwise the second segment and
	''' its ';' are cut out, leaving "Name=Voice", which splits to {"Name","Voice"}.
	''' </summary>
	Public Shared Function GetSpeaker(ByVal hLight As FILESYSTEMLib.HIGHLIGHT, ByVal isGender As Boolean) As String()
		Dim nameGenderStartIndex As String
		nameGenderStartIndex = hLight.Tag.IndexOf(";")
		If nameGenderStartIndex < 0 Then
			Return {"", ""}
		End If

		Dim splitFirst As String() = hLight.Tag.Split(";")

		If isGender Then
			Dim firstSplit As String() = splitFirst(1).Split("=")

			Return {firstSplit(1)}
		Else
			Dim nameAndGenderTag As String
			nameAndGenderTag = hLight.Tag.Remove(nameGenderStartIndex, splitFirst(1).Length() + 1)
			Return nameAndGenderTag.Split("=")
		End If
	End Function

End Class
