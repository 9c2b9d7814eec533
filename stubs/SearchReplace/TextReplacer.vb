' Stands in for the TextReplacer ActiveX control (TEXTREPLACERLib, interop wrapper
' AxTEXTREPLACERLib.AxTextReplacer): keeps the words of a page (line, rectangle, text), colours
' words in a character range of the page text, and asks its host to redraw (decoupled replace)
' through its events. The page text is the words joined by single spaces.
Imports System.ComponentModel

Namespace AxTEXTREPLACERLib
    Public Class _DTextReplacerEvents_DecoupledTextReplaceEvent
        Public nStart As Integer
        Public nLength As Integer
        Public Sub New(ByVal nStart As Integer, ByVal nLength As Integer)
            Me.nStart = nStart : Me.nLength = nLength
        End Sub
    End Class

    Public Delegate Sub _DTextReplacerEvents_DecoupledTextReplaceEventHandler(ByVal sender As Object, ByVal e As _DTextReplacerEvents_DecoupledTextReplaceEvent)

    Public Class AxTextReplacer
        Inherits Control
        Implements ISupportInitialize

        Public Class PageWord
            Public Property Line As Integer
            Public Property Bounds As Rectangle
            Public Property Text As String
            Public Property Start As Integer
            Public Property Color As Integer = -1
            Public Property ItemType As Integer
        End Class

        Private ReadOnly pageWords As New List(Of PageWord)

        Public Event DecoupledTextReplaceAllEvent As EventHandler
        Public Event DecoupledTextReplaceEvent As _DTextReplacerEvents_DecoupledTextReplaceEventHandler

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State
        Public Property FontName As String = ""

        Public ReadOnly Property Words As IList(Of PageWord)
            Get
                Return pageWords.AsReadOnly()
            End Get
        End Property

        Public Sub ClearWordDatabase()
            pageWords.Clear()
        End Sub

        Public Sub AddWord(ByVal lineNumber As Integer, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer, ByVal text As String)
            pageWords.Add(New PageWord With {.Line = lineNumber, .Bounds = Rectangle.FromLTRB(left, top, right, bottom), .Text = If(text, "")})
        End Sub

        ''' <summary>Orders the words by line and position and works out where each starts in the page text.</summary>
        Public Sub NormalizeWordDatabase()
            Dim ordered = pageWords.OrderBy(Function(w) w.Line).ThenBy(Function(w) w.Bounds.Left).ToList()
            pageWords.Clear()
            pageWords.AddRange(ordered)
            Dim pos = 0
            For Each w In pageWords
                w.Start = pos
                pos += w.Text.Length + 1
            Next
        End Sub

        Public ReadOnly Property PageText As String
            Get
                Return String.Join(" ", pageWords.Select(Function(w) w.Text))
            End Get
        End Property

        ''' <summary>Colours the words that overlap the character range start..start+length.</summary>
        Public Sub ColorWords(ByVal start As Integer, ByVal length As Integer, ByVal color As Integer, ByVal itemType As Integer)
            For Each w In pageWords
                If w.Start < start + length AndAlso w.Start + w.Text.Length > start Then
                    w.Color = color
                    w.ItemType = itemType
                End If
            Next
        End Sub

        Public Sub RemoveColorFromWords(ByVal itemType As Integer)
            For Each w In pageWords.Where(Function(x) x.ItemType = itemType AndAlso x.Color <> -1)
                w.Color = -1
                w.ItemType = 0
            Next
        End Sub

        Public Sub DecoupledTextReplace(ByVal start As Integer, ByVal length As Integer)
            RaiseEvent DecoupledTextReplaceEvent(Me, New _DTextReplacerEvents_DecoupledTextReplaceEvent(start, length))
        End Sub

        Public Sub DecoupledTextReplaceAll()
            RaiseEvent DecoupledTextReplaceAllEvent(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
