Option Strict Off
Option Explicit On

Partial Friend Class frmBubbleHelp

	''' <summary>
	''' Opens note noteIndex of document DocTag as a bubble beside the mouse pointer, where the
	''' note was clicked. bStart and bLength are the caller's text selection; they come back
	''' unchanged.
	''' </summary>
	Public Sub popupBubbleHelp(ByVal DocTag As Short, ByVal noteIndex As Short, ByRef bStart As Integer, ByRef bLength As Integer)
		Dim at As System.Drawing.Point = System.Windows.Forms.Cursor.Position
		showBubbleHelp(Document(DocTag).GetNoteText(noteIndex), Nothing, at.X, at.Y, at.X, at.Y)
	End Sub

End Class
