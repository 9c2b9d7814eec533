''' <summary>
''' Ids of text UI features, chosen by IUiState's TextFeature overloads of TransitionFeature and
''' SetText.
''' </summary>
Public Enum TextFeature
    WordsPerMinute
    Status_Main
    Status_Page
    TextPage
    LastPage
    FirstPage
    ShowHideOutline
    TipOfTheDay
End Enum
