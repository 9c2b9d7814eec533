' BabelizeCS: the language tables of Welnemex 3000 (messages by number and localized form bounds).
'
' Message table (K3000Msg.txt), read by loadMessages:
'   one message per line:  <number><TAB><text>
'   <number> is a decimal message ID (the program asks for IDs as Short, 1..32767).
'   <text> runs to the end of the line and is kept exactly, leading and trailing spaces included.
'   Escapes inside <text>:  \n = line break (CR LF), \t = tab, \\ = one backslash.
'   Empty lines and lines starting with # are ignored. The file is UTF-8 (a BOM is allowed).
'   A later line with the same number replaces the earlier one.
'   Example:  2200<TAB>The program could not start.\nPlease reinstall it.
'
' UI bounds (K3000UIBounds.xml), read by loadUIBounds and applied by InjectBoundsIntoWinForm:
'   <UIBounds>
'     <FORM Name="frmActivate" Width="420" Height="300">
'       <CONTROL Name="cmdOK" X="10" Y="240" Width="90" Height="25" />
'     </FORM>
'   </UIBounds>
'   FORM and CONTROL are matched by the form's and the control's Name (controls at any depth).
'   X, Y, Width and Height are pixels, each optional: only the attributes present are applied.
'   A FORM with X and Y is also moved there.
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Win32

Namespace BabelizeCS

    Public Class BabelizeCS

        Private ReadOnly _messages As New Dictionary(Of Integer, String)
        Private _bounds As XmlDocument

        ''' <summary>The highest message number loaded (0 when none).</summary>
        Public ReadOnly Property maxMessageID As Integer
            Get
                Return If(_messages.Count = 0, 0, _messages.Keys.Max())
            End Get
        End Property

        ''' <summary>Loads the message table. Returns 0 when every line was read, 1 when the file cannot be read,
        ''' 2 when some lines were malformed (the good ones are loaded); errorMsg tells what went wrong.</summary>
        Public Function loadMessages(ByVal fileName As String, ByRef errorMsg As String) As Integer
            errorMsg = ""
            Dim lines() As String
            Try
                lines = File.ReadAllLines(fileName, Encoding.UTF8)
            Catch ex As Exception
                errorMsg = ex.Message
                Return 1
            End Try
            Dim bad As New List(Of Integer)
            For i As Integer = 0 To lines.Length - 1
                Dim line As String = lines(i).TrimEnd(ChrW(13))
                If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
                Dim tab As Integer = line.IndexOf(ChrW(9))
                Dim id As Integer
                If tab <= 0 OrElse Not Integer.TryParse(line.Substring(0, tab).Trim(), id) Then
                    bad.Add(i + 1)
                    Continue For
                End If
                _messages(id) = Unescape(line.Substring(tab + 1))
            Next
            If bad.Count > 0 Then
                errorMsg = String.Format("{0} malformed line(s), first at line {1}", bad.Count, bad(0))
                Return 2
            End If
            Return 0
        End Function

        Private Shared Function Unescape(ByVal s As String) As String
            If s.IndexOf("\"c) < 0 Then Return s
            Dim sb As New StringBuilder(s.Length)
            Dim i As Integer = 0
            While i < s.Length
                Dim c As Char = s(i)
                If c = "\"c AndAlso i + 1 < s.Length Then
                    Select Case s(i + 1)
                        Case "n"c : sb.Append(vbCrLf) : i += 2 : Continue While
                        Case "t"c : sb.Append(vbTab) : i += 2 : Continue While
                        Case "\"c : sb.Append("\"c) : i += 2 : Continue While
                    End Select
                End If
                sb.Append(c)
                i += 1
            End While
            Return sb.ToString()
        End Function

        ''' <summary>The text of a message, or Nothing when the table has no such number.</summary>
        Public Function getMessage(ByVal id As Integer) As String
            Dim s As String = Nothing
            If _messages.TryGetValue(id, s) Then Return s
            Return Nothing
        End Function

        ''' <summary>Loads the UI bounds file. Returns 0 when loaded, 1 when it is missing or not valid XML
        ''' (then no bounds are applied).</summary>
        Public Function loadUIBounds(ByVal fileName As String) As Integer
            Try
                Dim doc As New XmlDocument()
                doc.Load(fileName)
                _bounds = doc
                Return 0
            Catch ex As Exception
                _bounds = Nothing
                Return 1
            End Try
        End Function

        ''' <summary>Gives each label with text at least a line of its font, then applies the loaded bounds of this
        ''' form (by its Name) to the form and its named controls.</summary>
        Public Sub InjectBoundsIntoWinForm(ByRef frm As Form)
            If frm IsNot Nothing Then GiveLabelsALine(frm)
            If _bounds Is Nothing OrElse frm Is Nothing Then Exit Sub
            Dim formNode As XmlElement = Nothing
            For Each n As XmlElement In _bounds.GetElementsByTagName("FORM")
                If String.Equals(n.GetAttribute("Name"), frm.Name, StringComparison.OrdinalIgnoreCase) Then formNode = n : Exit For
            Next
            If formNode Is Nothing Then Exit Sub
            frm.SuspendLayout()
            ApplyBounds(frm, formNode)
            For Each c As XmlElement In formNode.GetElementsByTagName("CONTROL")
                Dim found() As Control = frm.Controls.Find(c.GetAttribute("Name"), True)
                If found.Length > 0 Then ApplyBounds(found(0), c)
            Next
            frm.ResumeLayout()
        End Sub

        ''' <summary>Mono draws a label's line only when the whole line fits, where .NET draws it clipped, so a label
        ''' laid out lower than its font's line showed no text.</summary>
        Private Shared Sub GiveLabelsALine(ByVal parent As Control)
            For Each c As Control In parent.Controls
                If TypeOf c Is Label AndAlso Not c.AutoSize AndAlso c.Text <> "" Then
                    Dim line As Integer = TextRenderer.MeasureText("X", c.Font).Height
                    If c.Height < line Then c.Height = line
                End If
                GiveLabelsALine(c)
            Next
        End Sub

        Private Shared Sub ApplyBounds(ByVal ctl As Control, ByVal node As XmlElement)
            Dim v As Integer
            If TryAttr(node, "Width", v) Then
                If TypeOf ctl Is Form Then DirectCast(ctl, Form).AutoSize = False
                ctl.Width = v
            End If
            If TryAttr(node, "Height", v) Then ctl.Height = v
            Dim x, y As Integer
            Dim hasX As Boolean = TryAttr(node, "X", x), hasY As Boolean = TryAttr(node, "Y", y)
            If TypeOf ctl Is Form Then
                If hasX AndAlso hasY Then ctl.Location = New Point(x, y)
            Else
                If hasX Then ctl.Left = x
                If hasY Then ctl.Top = y
            End If
        End Sub

        Private Shared Function TryAttr(ByVal node As XmlElement, ByVal name As String, ByRef value As Integer) As Boolean
            Return node.HasAttribute(name) AndAlso Integer.TryParse(node.GetAttribute(name), value)
        End Function

        ''' <summary>The name of the localization folder beside the program: value LocalizationName of
        ''' Software\DALNELIO\&lt;product&gt;, under HKEY_CURRENT_USER first, then HKEY_LOCAL_MACHINE;
        ''' "English" when neither holds one.</summary>
        Public Function GetLocalizationShortFolderNameFromRegistry(ByVal productName As String) As String
            For Each root As RegistryKey In {Registry.CurrentUser, Registry.LocalMachine}
                Try
                    Using k As RegistryKey = root.OpenSubKey("Software\DALNELIO\" & productName)
                        If k IsNot Nothing Then
                            Dim v As String = CStr(k.GetValue("LocalizationName", ""))
                            If Not String.IsNullOrEmpty(v) Then Return v
                        End If
                    End Using
                Catch ex As Exception
                End Try
            Next
            Return "English"
        End Function

    End Class

End Namespace
