' IniFileIO: reads and writes the program's settings files (.k3s), which are INI files:
'   [Section]
'   key=value
' Section and key names match without regard to case. A value written with surrounding double quotes
' is read back without them. Lines starting with ; are comments. Files are UTF-8.
Imports System.Text

Namespace IniFileIO

    Public Class IniFileIO

        ''' <summary>The settings file that the next call reads or writes.</summary>
        Public Property IniFileName As String = ""

        ''' <summary>The value of key in section, or defaultValue when the file, section or key is missing.</summary>
        Public Function GetProfileItemWithDefault(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
            Dim lines As List(Of String) = ReadLines()
            Dim idx As Integer = FindKey(lines, section, key)
            If idx < 0 Then Return defaultValue
            Dim v As String = lines(idx).Substring(lines(idx).IndexOf("="c) + 1).Trim()
            If v.Length >= 2 AndAlso v.StartsWith("""") AndAlso v.EndsWith("""") Then v = v.Substring(1, v.Length - 2)
            Return v
        End Function

        ''' <summary>Writes key=value into section (both created as needed). Returns False when the file cannot be written.</summary>
        Public Function SetProfileItem(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
            Try
                Dim lines As List(Of String) = ReadLines()
                Dim entry As String = key & "=" & value
                Dim idx As Integer = FindKey(lines, section, key)
                If idx >= 0 Then
                    lines(idx) = entry
                Else
                    Dim sec As Integer = FindSection(lines, section)
                    If sec < 0 Then
                        If lines.Count > 0 AndAlso lines(lines.Count - 1).Trim() <> "" Then lines.Add("")
                        lines.Add("[" & section & "]")
                        lines.Add(entry)
                    Else
                        ' after the section's last non-empty line
                        Dim last As Integer = sec
                        For i As Integer = sec + 1 To lines.Count - 1
                            If IsSectionHeader(lines(i)) Then Exit For
                            If lines(i).Trim() <> "" Then last = i
                        Next
                        lines.Insert(last + 1, entry)
                    End If
                End If
                WriteLines(lines)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Removes key from section. Returns True when the key was there and the file was written.</summary>
        Public Function DeleteProfileItem(ByVal section As String, ByVal key As String) As Boolean
            Try
                Dim lines As List(Of String) = ReadLines()
                Dim idx As Integer = FindKey(lines, section, key)
                If idx < 0 Then Return False
                lines.RemoveAt(idx)
                WriteLines(lines)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function ReadLines() As List(Of String)
            If String.IsNullOrEmpty(IniFileName) OrElse Not File.Exists(IniFileName) Then Return New List(Of String)
            Return New List(Of String)(File.ReadAllLines(IniFileName, Encoding.UTF8))
        End Function

        Private Sub WriteLines(ByVal lines As List(Of String))
            Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(IniFileName))
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllLines(IniFileName, lines, New UTF8Encoding(False))
        End Sub

        Private Shared Function IsSectionHeader(ByVal line As String) As Boolean
            Dim t As String = line.Trim()
            Return t.StartsWith("[") AndAlso t.EndsWith("]")
        End Function

        Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
            For i As Integer = 0 To lines.Count - 1
                If IsSectionHeader(lines(i)) Then
                    Dim t As String = lines(i).Trim()
                    If String.Equals(t.Substring(1, t.Length - 2).Trim(), section.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
                End If
            Next
            Return -1
        End Function

        Private Shared Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
            Dim sec As Integer = FindSection(lines, section)
            If sec < 0 Then Return -1
            For i As Integer = sec + 1 To lines.Count - 1
                If IsSectionHeader(lines(i)) Then Exit For
                Dim t As String = lines(i).TrimStart()
                If t.StartsWith(";") Then Continue For
                Dim eq As Integer = t.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

    End Class

End Namespace
