Option Strict Off
Option Explicit On

' Sound anchors in the text and event sounds.
Partial Module SoundModule

    ''' <summary>Selects the anchor text of sound ID in the document's main text; False when it has none.</summary>
    Public Function SoundTextAnchorSelect(ByVal DocTag As Short, ByVal ID As Integer) As Boolean
        If DocTag <= 0 Then Return False
        Return Highlight.SelectTaggedRun(Document(DocTag).TextBox1, Highlight.HTAG_SOUND_BASE + ID)
    End Function

    ''' <summary>Registry key of the sound the user set for a program event (as the menu command sound).</summary>
    Public Function EventSoundKey(ByVal EventName As String) As String
        Return "AppEvents\Schemes\Apps\.Default\" & EventName & "\.Current"
    End Function

    ''' <summary>Plays the sound set for an event, if one is set.</summary>
    Public Sub PlayEventSound(ByVal EventName As String)
        If String.IsNullOrEmpty(EventName) Then Exit Sub
        Dim file As String = GetRegCUString(EventSoundKey(EventName), "", "")
        If file <> "" Then PlayWaveFile(file)
    End Sub

    ''' <summary>Starts playing a WAV file without waiting; a missing file or sound device is ignored.</summary>
    Public Sub PlayWaveFile(ByVal FileName As String)
        Try
            If String.IsNullOrEmpty(FileName) Then Exit Sub
            Dim path As String = FileName
            If Not IO.File.Exists(path) Then path = FileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(path) Then Exit Sub
            Dim player As New System.Media.SoundPlayer(path)
            player.Play()
        Catch ex As Exception
        End Try
    End Sub

End Module
