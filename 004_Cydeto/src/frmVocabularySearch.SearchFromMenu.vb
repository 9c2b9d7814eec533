Option Strict Off
Option Explicit On

Partial Friend Class frmVocabularySearch

    ''' <summary>
    ''' Opened from the Find Vocabulary Words menu (item VLSearch_listname): the dialog searches
    ''' the active document for the words of that list, so the find buttons show and insert hides.
    ''' </summary>
    Private Sub SearchMenuClickLoad()
        VLlistName = VocabularyListFromMenuID(strMenuID)
        ' The list's words are looked up in the word predictor: it is started (prediction stays
        ' off) with the lists loaded, as Set Up Word Lists does.
        InitWordPrediction(False)
        myStatus("")
        Text = GetMsg(8545) & " - " & VLlistName
        cmdInsert.Visible = False
        cmdFindNextWord.Visible = True
        cmdFindNextFromList.Visible = True
        entryList.ClearAll()
        wordHelp.ClearAll()
        NWords = 0
        currWord = 0
    End Sub

    ''' <summary>List name of a vocabulary menu item name ("VLSearch_Science" gives "Science").</summary>
    Friend Shared Function VocabularyListFromMenuID(ByVal menuID As String) As String
        Const prefix As String = "VLSearch_"
        If menuID Is Nothing Then Return ""
        If menuID.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Return menuID.Substring(prefix.Length)
        Return menuID
    End Function

End Class
