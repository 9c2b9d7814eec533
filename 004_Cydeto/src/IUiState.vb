Imports K3LocalReadTheWebHost

''' <summary>
''' UI changes go through feature ids rather than control references, so callers need no access to
''' the form's controls.
''' </summary>
Public Interface IUiState

    ''' <summary>
    ''' TransitionFeature is overloaded on ButtonFeature, TextFeature and ComboFeature, and the enum
    ''' type of the id picks the overload.
    ''' </summary>
    Sub TransitionFeature(ByVal buttonFeatureId As ButtonFeature, ByVal state As FeatureTransition)
    Sub TransitionFeature(ByVal textFeatureId As TextFeature, ByVal state As FeatureTransition)
    Sub SetText(ByVal textFeatureId As TextFeature, ByVal text As String)
    Sub SetComboList(ByVal comboFeatureId As ComboFeature, ByVal items As IEnumerable(Of String))
    Sub TransitionFeature(ByVal comboFeatureId As ComboFeature, ByVal state As FeatureTransition)
    Sub SetComboIndex(ByVal comboFeatureId As ComboFeature, ByVal index As Integer)
    Sub SetComboText(ByVal comboFeatureId As ComboFeature, ByVal text As String)
    Sub SetGeneratedList(ByVal listId As GeneratedList, ByVal items As IEnumerable(Of GeneratedListItem))
    Sub TransitionGeneratedListItem(ByVal listId As GeneratedList, ByVal name As String, ByVal state As FeatureTransition)
    Sub SelectHighlighter(ByVal highlighterId As HighlighterFeature)
    Sub EnableHighlighterFeatures(ByVal enableErasor As Boolean, ByVal enableCrossOut As Boolean, ByVal enableHighlighting As Boolean, ByVal enableCircles As Boolean)
    Sub SetHighlighterNames()
    Sub HideFindBar()
    Sub RefreshPageThumbnail(ByVal docIdx As Short)
    Sub ResizePageThumbnail(ByVal height As Short, ByVal width As Short)
    ''' <summary>
    ''' Returns through ByRef in the same height, width order that ResizePageThumbnail takes.
    ''' </summary>
    Sub GetPageThumbnailSize(ByRef height As Short, ByRef width As Short)
    Sub RepositionPageThumbnailWindow(rectShown As System.Drawing.Rectangle)
    ''' <summary>
    ''' Hands out the control itself. Windows Forms requires it be updated on the thread that
    ''' created it.
    ''' </summary>
    Function GetProgressBar() As System.Windows.Forms.ToolStripProgressBar
    Sub ChangeTextColor(ByVal textColorFeature As TextColorFeature)
    Sub ChangeBackgroundColor(ByVal backgroundColorFeature As BackgroundColorFeature)
    Sub SetSpeechToText(ByVal recognitionStarted As Boolean)
    Sub SetPageControlsVisibility(visible As Boolean)

End Interface
