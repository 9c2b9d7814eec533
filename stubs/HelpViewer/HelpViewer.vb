' Stands in for the help viewer, WelnemexHelp.exe, which 004 starts with its help file and switches:
'   "<help file>" /t <topic>.htm /v <voice> /h <home topic> /i <index topic> /s <colour> /w <colour> /r <rate> [/L=<language>]
' The compiled help itself is not here (the help file beside the program is a blank placeholder), so the
' window only shows which topic was asked for, from which help file.
Namespace WelnemexHelp

    Module Program
        Sub Main(ByVal args As String())
            Dim file As String = If(args.Length > 0, args(0), ""), topic As String = ""
            For i As Integer = 1 To args.Length - 2
                If args(i) = "/t" Then topic = args(i + 1)
            Next
            Application.EnableVisualStyles()
            Dim text As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12),
                .Text = "Topic: " & topic & vbCrLf & vbCrLf & "Help file: " & file}
            Dim f As New Form With {.Text = "Welnemex 3000 Help - " & topic, .Width = 640, .Height = 240}
            f.Controls.Add(text)
            Application.Run(f)
        End Sub
    End Module

End Namespace
