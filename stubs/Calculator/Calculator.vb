' Stands in for the Talking Calculator (Apps\Calculator.exe in the install folder), a separate program that
' 004's toolbar button starts, or brings forward when a process named Calculator runs. This one is a plain
' calculator: an expression typed in the box (digits, + - * / and brackets) is worked out on Enter and its
' value shown; it does not speak.
Imports System.Data

Namespace Calculator

    Module Program
        Sub Main()
            Application.EnableVisualStyles()
            Dim f As New Form With {.Text = "Talking Calculator", .Width = 360, .Height = 140}
            Dim box As New TextBox With {.Dock = DockStyle.Top, .Font = New Drawing.Font("DejaVu Sans", 14)}
            Dim result As New Label With {.Dock = DockStyle.Fill, .Font = box.Font, .TextAlign = Drawing.ContentAlignment.MiddleRight}
            AddHandler box.KeyDown, Sub(s, e)
                                        If e.KeyCode <> Keys.Enter Then Return
                                        e.SuppressKeyPress = True
                                        Try
                                            result.Text = Convert.ToString(New DataTable().Compute(box.Text, ""), Globalization.CultureInfo.InvariantCulture)
                                        Catch ex As Exception
                                            result.Text = "Error"
                                        End Try
                                    End Sub
            f.Controls.Add(result)
            f.Controls.Add(box)
            Application.Run(f)
        End Sub
    End Module

End Namespace
