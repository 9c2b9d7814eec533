' Keeps a most-recently-used list of documents that can be reopened, stored in the preferences
' file as numbered values QuickPick1 to QuickPickN under one key, next to a count and an enabled
' flag. InitQuickPicks must run first because it creates the list that every other member reads.
' Stored strings go through QuickPick.Deserialize, which picks the file-system or library subclass
' from a type prefix. Each update rebuilds the list with the chosen item in front, rewrites the
' stored slots and raises QuickPicksChanged. Option Compare Text makes the string comparisons here
' case-insensitive.
Option Compare Text
Option Strict On

Friend Module QuickPicks


    Private Const strRegQPKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\QuickPicks"
    Private Const strRegQPKeyValueCount As String = "NumberToSave"
    Private Const strRegQPKeyValueEnabled As String = "UseQuickPicks"
    Private Const QP_REG_VALUE_PREFIX As String = "QuickPick"

    Private Const nQuickPicksDefault As Short = 10
    Public Const gMaxQuickPicks As Short = 25
    ''' <summary>
    ''' Only raises the event, with the value forced to False when ProductExpired is set. It does
    ''' not write bQuickPicksEnabled, so QuickPicksEnabled keeps its old value until InitQuickPicks
    ''' or the MaxNumQuickPicks setter runs.
    ''' </summary>
    Public Sub EnableQuickPicks(ByVal enabled As Boolean)
        If ProductExpired Then
            enabled = False
        End If

        RaiseEvent QuickPicksEnabledChanged(enabled)
    End Sub


    Private bQuickPicksEnabled As Boolean
    Public ReadOnly Property QuickPicksEnabled As Boolean
        Get
            Return bQuickPicksEnabled
        End Get
    End Property

    Private myMaxNumQuickPicks As Integer

    Private quickPickItems As List(Of QuickPick)

    ''' <summary>
    ''' Reads slots 1 to the stored count, which defaults to 10, with enabled defaulting to True.
    ''' Entries that are empty, fail to parse or deserialize to Nothing are left out, so later items
    ''' move up and the next save renumbers them without gaps.
    ''' </summary>
    Public Sub InitQuickPicks()
        bQuickPicksEnabled = CBool(GetFromPrefFile(strRegQPKeyName, strRegQPKeyValueEnabled, True))

        myMaxNumQuickPicks = CShort(GetFromPrefFile(strRegQPKeyName, strRegQPKeyValueCount, nQuickPicksDefault))
        quickPickItems = New List(Of QuickPick)
        Dim i As Integer
        Dim str As String
        Dim quickPick As QuickPick
        For i = 1 To myMaxNumQuickPicks
            str = GetFromPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i), "")
            If str <> "" Then
                Try
                    quickPick = QuickPick.Deserialize(str)
                    If quickPick Is Nothing Then
                        Continue For
                    End If
                    If bOfflineMode Then
                        If TypeOf quickPick Is UniversalLibraryQuickPick Then
                            Continue For 'Library QuickPicks can't be used offline
                        End If
                    End If
                    quickPickItems.Add(quickPick)

                Catch
                    'if there was an error deserializing the item,
                    'for whatever reason, just don't add it to the list
                End Try
            End If
        Next

        RaiseEvent QuickPicksChanged()
    End Sub
    ''' <summary>
    ''' A value of 0 turns the feature off. Every slot above the new value, up to gMaxQuickPicks, is
    ''' deleted from the preferences. The in-memory list keeps its first, most recent items.
    ''' Example: 8 items and value 5 means slots 6 to 25 are deleted and items 0 to 4 remain. On
    ''' Error Resume Next lets later steps run even if a preference write fails.
    ''' </summary>
    Public Property MaxNumQuickPicks As Integer
        Get
            Return myMaxNumQuickPicks
        End Get
        Set(ByVal value As Integer)
            On Error Resume Next
            bQuickPicksEnabled = (value <> 0)
            SaveToPrefFile(strRegQPKeyName, strRegQPKeyValueEnabled, CStr(bQuickPicksEnabled))
            Dim i As Integer
            For i = 1 To gMaxQuickPicks
                If i > value Then
                    Call DelFromPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i))
                End If
            Next
            myMaxNumQuickPicks = value
            SaveToPrefFile(strRegQPKeyName, strRegQPKeyValueCount, CStr(myMaxNumQuickPicks))
            ' QuickPicksChanged is raised only when the list was actually shortened.
            If quickPickItems.Count > value Then

                Dim oldlist As List(Of QuickPick) = quickPickItems
                quickPickItems = New List(Of QuickPick)
                Dim j As Integer
                For j = 0 To value - 1
                    quickPickItems.Add(oldlist(j))
                Next

                RaiseEvent QuickPicksChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Does nothing while a help file is opening or a command-line job is set. Contains relies on
    ''' the subclasses' Equals, so an equal pick moves to the top and is never duplicated.
    ''' </summary>
    Public Sub UpdateQuickPickList(ByVal item As QuickPick)
        If Not gOpeningHelpFile And CommandLineASAJob = "" Then
            If Not quickPickItems.Contains(item) Then
                AddNewQuickPick(item)
            Else
                BringToTop(item)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The index is 1-based, matching GetQuickPick and the slot numbers.
    ''' </summary>
    Public Sub DeleteFromQuickPickList(ByVal index As Integer)
        quickPickItems.RemoveAt(index - 1)
        SaveQuickPickList()
        RaiseEvent QuickPicksChanged()
    End Sub

    Public Sub DeleteFromQuickPickList(ByVal item As QuickPick)
        quickPickItems.Remove(item)
        SaveQuickPickList()
        RaiseEvent QuickPicksChanged()
    End Sub

    ''' <summary>
    ''' Writes slots 1 to Count, then deletes the rest up to the maximum, so a removal leaves no
    ''' stale trailing slot. Example: maximum 10 and 4 items means slots 1 to 4 are written and 5 to
    ''' 10 are deleted.
    ''' </summary>
    Private Sub SaveQuickPickList()
        On Error Resume Next
        Dim i As Integer
        For i = 1 To quickPickItems.Count
            SaveToPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i), quickPickItems(i - 1).Serialize())
        Next
        For i = quickPickItems.Count + 1 To myMaxNumQuickPicks
            Call DelFromPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i))
        Next
    End Sub


    ''' <summary>
    ''' The new item goes in front and the oldest item falls off once the list is full. Example:
    ''' maximum 3, [A,B,C], add D gives [D,A,B]. The count never shrinks here, so only the rewritten
    ''' slots need saving. With a maximum below 1 nothing is stored.
    ''' </summary>
    Private Sub AddNewQuickPick(ByVal item As QuickPick)
        On Error Resume Next
        If myMaxNumQuickPicks < 1 Then
            Exit Sub
        End If
        Dim oldlist As List(Of QuickPick) = quickPickItems
        Dim iNumberOfQuickPicks As Integer = Math.Min(myMaxNumQuickPicks, oldlist.Count + 1)

        quickPickItems = New List(Of QuickPick)
        quickPickItems.Add(item)

        Dim j As Integer
        For j = 1 To iNumberOfQuickPicks - 1
            quickPickItems.Add(oldlist(j - 1))
        Next

        Dim i As Integer
        For i = 1 To quickPickItems.Count
            SaveToPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i), quickPickItems(i - 1).Serialize())
        Next

        RaiseEvent QuickPicksChanged()
    End Sub

    ''' <summary>
    ''' Moves the item to the front and keeps the others in their old order. Example: [A,B,C] with C
    ''' gives [C,A,B]. The count is unchanged, so no slot needs deleting.
    ''' </summary>
    Private Sub BringToTop(ByVal item As QuickPick)
        On Error Resume Next
        Dim oldlist As List(Of QuickPick) = quickPickItems
        quickPickItems = New List(Of QuickPick)
        quickPickItems.Add(item)

        Dim j As Integer
        For j = 0 To oldlist.Count - 1
            If Not oldlist(j).Equals(item) Then
                quickPickItems.Add(oldlist(j))
            End If
        Next

        Dim i As Integer
        For i = 1 To quickPickItems.Count
            SaveToPrefFile(strRegQPKeyName, QP_REG_VALUE_PREFIX & CStr(i), quickPickItems(i - 1).Serialize())
        Next

        RaiseEvent QuickPicksChanged()
    End Sub

    Public Function UsedQuickPickCount() As Integer
        Return quickPickItems.Count
    End Function

    ''' <summary>
    ''' The index is 1-based; 1 is the most recent pick.
    ''' </summary>
    Public Function GetQuickPick(ByVal index As Integer) As QuickPick
        Return quickPickItems(index - 1)
    End Function

    Public Event QuickPicksEnabledChanged(ByVal enabled As Boolean)
    Public Event QuickPicksChanged()

End Module

''' <summary>
''' The base type for reopenable entries. Equals and GetHashCode must be overridden because list
''' lookups and removals match picks by value.
''' </summary>
Public MustInherit Class QuickPick
    Public MustOverride Function Serialize() As String
    Public MustOverride Overrides Function Equals(ByVal obj As Object) As Boolean
    Public MustOverride Overrides Function GetHashCode() As Integer
    Public MustOverride Function GetDisplayName() As String
    Public MustOverride Function Exists() As Boolean
    Protected MustOverride Function OpenInternal() As Short

    ''' <summary>
    ''' Sets gOpenFromQuickPick only while the subclass opens its document, so the opening code can
    ''' tell where the request came from.
    ''' </summary>
    Public Function Open() As Short
        gOpenFromQuickPick = True
        Dim opened As Short = OpenInternal()
        gOpenFromQuickPick = False
        Return opened
    End Function

    ''' <summary>
    ''' Splits at the first '|' only, so the remainder keeps its own separators. Example:
    ''' "UniversalLibrary|p|s|True" gives ["UniversalLibrary","p|s|True"]. A string without '|' is
    ''' read as a bare file path. An unknown prefix returns Nothing, which InitQuickPicks skips.
    ''' </summary>
    Public Shared Function Deserialize(ByVal str As String) As QuickPick
        Dim parts As String() = str.Split(New Char() {"|"c}, 2)
        If parts.Length < 2 Then
            Return FileSystemQuickPick.DeserializeIdentifiedPart(parts(0))
        End If

        Select Case parts(0)
            Case "FileSystem" : Return FileSystemQuickPick.DeserializeIdentifiedPart(parts(1))
            Case "UniversalLibrary" : Return UniversalLibraryQuickPick.DeserializeIdentifiedPart(parts(1))
            Case Else : Return Nothing
        End Select
    End Function
End Class

Public Class FileSystemQuickPick
    Inherits QuickPick

    Public Const Identifier As String = "FileSystem"

    Public ReadOnly FilePath As String

    Public Sub New(ByVal filePath As String)
        Me.FilePath = filePath
    End Sub

    ''' <summary>
    ''' The whole remainder becomes the path, so a path containing '|' still reads back intact.
    ''' </summary>
    Public Shared Function DeserializeIdentifiedPart(ByVal str As String) As FileSystemQuickPick
        Return New FileSystemQuickPick(str)
    End Function

    Public Overrides Function Serialize() As String
        Return String.Format("{0}|{1}", Identifier, FilePath)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is FileSystemQuickPick Then
            Dim other As FileSystemQuickPick = CType(obj, FileSystemQuickPick)
            ' Under Option Compare Text, paths that differ only in letter case count as equal.
            Return (FilePath = other.FilePath)
        End If
        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return FilePath.GetHashCode()
    End Function

    Protected Overrides Function OpenInternal() As Short
        Return OpenFile(FilePath, False, "", False, False, False, False, False, False, "")
    End Function

    Public Overrides Function GetDisplayName() As String
        Return MangleFileName(FilePath)
    End Function

    Public Overrides Function Exists() As Boolean
        Return IO.File.Exists(FilePath)
    End Function
End Class

Public Class UniversalLibraryQuickPick
    Inherits QuickPick

    Public Const Identifier As String = "UniversalLibrary"

    Public ReadOnly Path As String
    Public ReadOnly StudentName As String
    Public ReadOnly IsReadOnly As Boolean

    Public Sub New(ByVal path As String, ByVal studentName As String, ByVal isReadOnly As Boolean)
        Me.Path = path
        Me.StudentName = studentName
        Me.IsReadOnly = isReadOnly
    End Sub

    ''' <summary>
    ''' Needs exactly three fields: path, student name and flag. The flag parses because Serialize
    ''' writes the Boolean as "True" or "False". Any extra '|' in the path or name makes this return
    ''' Nothing.
    ''' </summary>
    Public Shared Function DeserializeIdentifiedPart(ByVal str As String) As UniversalLibraryQuickPick
        Dim parts As String() = str.Split(New Char() {"|"c})
        If parts.Length = 3 Then
            Dim isReadOnly As Boolean
            If Boolean.TryParse(parts(2), isReadOnly) Then
                Return New UniversalLibraryQuickPick(parts(0), parts(1), isReadOnly)
            End If
        End If
        Return Nothing
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is UniversalLibraryQuickPick Then
            Dim other As UniversalLibraryQuickPick = CType(obj, UniversalLibraryQuickPick)
            Return (Path = other.Path And StudentName = other.StudentName And IsReadOnly = other.IsReadOnly)
        End If
        Return False
    End Function

    Public Overrides Function GetDisplayName() As String
        Return "Universal Library: " & MangleFileName(Path)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Combines the same three fields that Equals compares, so equal picks give equal hashes.
        Return 13 + 23 * Me.Path.GetHashCode() + 23 * StudentName.GetHashCode() + 23 * IsReadOnly.GetHashCode()
    End Function

    Protected Overrides Function OpenInternal() As Short
        Return CShort(OpenFileFromNetLibrary(Path, StudentName, IsReadOnly, False, False))
    End Function

    Public Overrides Function Serialize() As String
        Return String.Format("{0}|{1}|{2}|{3}", Identifier, Path, StudentName, IsReadOnly)
    End Function

    ''' <summary>
    ''' Always reports True, so library picks are never treated as missing.
    ''' </summary>
    Public Overrides Function Exists() As Boolean
        Return True
    End Function
End Class
