Option Strict Off
Option Explicit On

Partial Public Class BibliographyFormatter

    ''' <summary>
    ''' Reads an exclusionary spec "ES(min,lower,upper,text)" for a collection of count items. Groups
    ''' may be given one after another separated by ";", and the group with the largest min not
    ''' above count applies. Items from index lower (0-based, above 0) up to, not including,
    ''' count + upper (upper 0 or negative, counted back from the end) are left out and text is
    ''' written once in their place; the item at count + upper then follows without a connector.
    ''' With no group applying, lowerKillIdx stays -1. Example: "ES(21,19,-1,. . . )" with 25
    ''' authors keeps authors 0-18, writes ". . . " and then author 24.
    ''' </summary>
    Friend Shared Sub DecomposeExclusionarySpecFor(ByVal spec As String, ByVal collectionItemCount As Integer,
                                                  ByRef lowerKillIdx As Integer, ByRef upperKillIdx As Integer, ByRef interimKillVal As String)
        lowerKillIdx = -1
        upperKillIdx = -1
        interimKillVal = String.Empty
        If String.IsNullOrEmpty(spec) Then Exit Sub
        Dim body As String = spec.Trim()
        If body.StartsWith(EXCLUSIONARY_SPEC_START) Then body = body.Substring(EXCLUSIONARY_SPEC_START.Length)
        If body.EndsWith(EXCLUSIONARY_SPEC_END) Then body = body.Substring(0, body.Length - 1)

        Dim bestMin As Integer = -1
        For Each group As String In body.Split(";"c)
            Dim parts As String() = group.Split(New Char() {EXCLUSIONARY_SPEC_DELIM}, 4)
            If parts.Length < 3 Then Throw New IO.InvalidDataException("An exclusionary spec needs a minimum count, a first and a last position.")
            Dim minCount, lower, upper As Integer
            If Not (Integer.TryParse(parts(0).Trim(), minCount) AndAlso Integer.TryParse(parts(1).Trim(), lower) AndAlso Integer.TryParse(parts(2).Trim(), upper)) Then
                Throw New IO.InvalidDataException("The positions of an exclusionary spec must be integers.")
            End If
            If minCount > collectionItemCount OrElse minCount <= bestMin Then Continue For
            If lower < 1 OrElse upper > 0 OrElse collectionItemCount + upper <= lower Then Continue For
            bestMin = minCount
            lowerKillIdx = lower
            upperKillIdx = collectionItemCount + upper
            interimKillVal = If(parts.Length > 3, parts(3), String.Empty)
        Next
    End Sub

    Partial Private Class BibliographySectionFormatterBase
        Private Sub DecomposeExclusionarySpec(ByVal spec As String, ByVal collectionItemCount As Integer,
                                              ByRef lowerKillIdx As Integer, ByRef upperKillIdx As Integer, ByRef interimKillVal As String)
            DecomposeExclusionarySpecFor(spec, collectionItemCount, lowerKillIdx, upperKillIdx, interimKillVal)
        End Sub
    End Class

End Class
