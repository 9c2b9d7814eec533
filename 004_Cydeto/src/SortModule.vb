' Sorts a string array in place by insertion sort, swapping neighbours through Exchange, which
' trades two ByRef values via a temporary.
Option Strict Off
Option Explicit On
Module SortModule
	Public Sub SortStrings(ByRef StringArray() As String)
		
		On Error GoTo ErrHandler
		
		Dim j, ptr As Integer
		
		Dim UpperBound As Integer = UBound(StringArray)
		' Index 0 is never compared or moved, so only slots 1 to UBound are sorted; {"z","b","a"}
		' becomes {"z","a","b"}.
		For j = 2 To UpperBound
			ptr = j
			
			While ptr >= 2
				If StringArray(ptr) < StringArray(ptr - 1) Then
					Exchange(StringArray(ptr), StringArray(ptr - 1))
					ptr = ptr - 1
				Else
					Exit While
				End If
			End While
		Next j
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "SortStrings")
		Resume Next
		
	End Sub
	
	Public Sub Exchange(ByRef ElementA As Object, ByRef ElementB As Object)
		
		Dim Temp As Object
		
		On Error Resume Next
		
		Temp = ElementA
		ElementA = ElementB
		ElementB = Temp
	End Sub
End Module
