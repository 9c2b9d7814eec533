' Passes text-replacement requests for a document slot to that slot's TextReplacer1 control, and
' each per-slot entry point does nothing unless the slot's bReplacingText flag is set.
' InitialReplaceDocumentText first rebuilds the replacer's word database from the active
' document's OCR page, then runs the background pass. ColorWords colors a span and then runs
' replacement again over that same span.
Option Strict Off
Option Explicit On
Module TypeReplaceModule
	
	Public Sub InitialReplaceDocumentText(Index As Short)
		
        With Document(Index)
            If .bReplacingText = True Then
                ' The word data is loaded from whichever document is active, which need not be the
                ' slot given by Index.
                Call InitializeTextData()
                Call BackgroundTextReplace()
            End If
        End With
		
	End Sub
	Public Sub DecoupledTextReplaceAll(Index As Short)
		
        With Document(Index)
            If .bReplacingText = True Then
                .TextReplacer1.DecoupledTextReplaceAll()
            End If
        End With
		
	End Sub
	
	Public Sub DecoupledTextReplace(Index As Short, ByRef Start As Integer, ByRef Length As Integer)
		
        With Document(Index)
            If .bReplacingText = True Then
                .TextReplacer1.DecoupledTextReplace(Start, Length)
            End If
        End With
		
	End Sub
	
	Public Sub ColorWords(Index As Short, ByRef Start As Integer, ByRef Length As Integer, ByRef Color As Short, ByRef ItemType As Short)
		
        With Document(Index)
            ' Length is combined with the Boolean as a number, so a zero length skips both
            ' coloring and replacement.
            If .bReplacingText = True And Length Then
                .TextReplacer1.ColorWords(Start, Length, GetColor(Color), ItemType)
                ' Replacement runs on the span only after its coloring is set, so the new color is
                ' applied to that span.
                DecoupledTextReplace(Index, Start, Length)
            End If
        End With
		
	End Sub
	
	Public Sub RemoveColorFromWords(Index As Short, ByRef ItemType As Short)
		
        ' Only this entry point checks that the index is above zero before reading the document
        ' array.
        If Index > 0 Then
            With Document(Index)
                If .bReplacingText = True Then
                    .TextReplacer1.RemoveColorFromWords(ItemType)
                End If
            End With
        End If
		
	End Sub
	Public Sub ForegroundTextReplaceAll()
		
		Dim MyTextReplacer As AxTEXTREPLACERLib.AxTextReplacer
		Dim Xscale, Yscale As Double
		Dim Index As Short
		
        If NoActiveDocument() Then
            Exit Sub
        End If
		
        Index = ActiveDocumentTag()
		
        With Document(Index)
            On Error GoTo ErrHandler
            ' Worked case: an image at 300 DPI with gZoomFactor 1 gives 75 / 300 * 1 = 0.25; if
            ' GetImageDPI raises an error, both scales stay 0.
            Xscale = 75 / GetImageDPI(.ImageControl) * gZoomFactor
            Yscale = 75 / GetImageDPI(.ImageControl) * gZoomFactor
' Both the error path and the normal path reach this label, and the next line turns default error
' handling back on.
ErrHandler: 
            On Error GoTo 0
        End With
		
    End Sub
	
	Public Sub ForegroundTextReplace(ByVal WordStart As Short, ByVal WordLength As Short)
		
		Dim MyTextReplacer As AxTEXTREPLACERLib.AxTextReplacer
		Dim Xscale, Yscale As Double
		Dim Index As Short
		
        If NoActiveDocument() Then
            Exit Sub
        End If
		
        Index = ActiveDocumentTag()
		
        With Document(Index)
            On Error GoTo ErrHandler
            Xscale = 75 / GetImageDPI(.ImageControl) * gZoomFactor
            Yscale = 75 / GetImageDPI(.ImageControl) * gZoomFactor
ErrHandler: 
            On Error GoTo 0
        End With
		
    End Sub
	
	Public Sub BackgroundTextReplace()
		
		Dim Index As Short
		
        If NoActiveDocument() Then
            Exit Sub
        End If
		
        Index = ActiveDocumentTag()
		
        With Document(Index)
            On Error GoTo ErrHandler
ErrHandler: 
            On Error GoTo 0
        End With
		
    End Sub
	
	Public Sub InitializeTextData()
		
		Dim Index As Short
		Dim MyTextReplacer As AxTEXTREPLACERLib.AxTextReplacer
		Dim MyPage As OCRINTERFACELib.PAGE
        Dim PIndex, WIndex, NWPage As Short

        Dim W As VWord
		
        PIndex = ActiveDocumentTag()
	
		MyPage = ocrPage(Document(PIndex).NumOcrPage)
		
		With Document(PIndex)
			MyTextReplacer = .TextReplacer1
			With MyTextReplacer
				
				.FontName = gMagFont
				' Words from an earlier page are cleared before this page's words are added.
				.ClearWordDatabase()
				
                NWPage = VirWordCount(PIndex, MyPage)
                ' Words are counted from 1; if the page has no words, the loop is skipped and the
                ' database is normalized while empty.
                For WIndex = 1 To NWPage
                    W = VirGetWordN(PIndex, MyPage, WIndex)
                    ' Each word is added with its line number first, then its rectangle in the
                    ' order top, left, bottom, right, then its text.
                    .AddWord(VirGetLineNumberOfWord(W), W.vRect.top, W.vRect.left, W.vRect.bottom, W.vRect.right, W.text)
                Next WIndex
                ' Normalization runs once, after every word on the page has been added.
                .NormalizeWordDatabase()
				
			End With
			
		End With
		
	End Sub

End Module
