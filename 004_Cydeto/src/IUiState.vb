Imports K3LocalReadTheWebHost

''' <summary>
''' UI changes go through feature ids rather than control references, so callers need no access to
''' the form's controls. Every feature can be in different states which can be represented by more
''' than one type of UI control; StateModule passes each change to every registered view.
''' </summary>
Public Interface IUiState

    ''' <summary>
    ''' TransitionFeature is overloaded on ButtonFeature, TextFeature and ComboFeature, and the enum
    ''' type of the id picks the overload. Receives Show/Hide from ShowFeature, Enable/Disable from
    ''' EnableFeature and Check/Uncheck from CheckFeature. Enable arrives only after the OCR and
    ''' licence filters have run. For text features the module only ever sends Enable or Disable.
    ''' </summary>
    Sub TransitionFeature(ByVal buttonFeatureId As ButtonFeature, ByVal state As FeatureTransition)
    Sub TransitionFeature(ByVal textFeatureId As TextFeature, ByVal state As FeatureTransition)
    ''' <summary>
    ''' Sets the text control to the given text
    ''' </summary>
    Sub SetText(ByVal textFeatureId As TextFeature, ByVal text As String)
    ''' <summary>
    ''' Assigns the list of items to the items control
    ''' </summary>
    Sub SetComboList(ByVal comboFeatureId As ComboFeature, ByVal items As IEnumerable(Of String))
    Sub TransitionFeature(ByVal comboFeatureId As ComboFeature, ByVal state As FeatureTransition)
    ''' <summary>
    ''' Selects item in the list assigned to the items control
    ''' </summary>
    Sub SetComboIndex(ByVal comboFeatureId As ComboFeature, ByVal index As Integer)
    ''' <summary>
    ''' Sets the editable text of the combo control. The module has already cached the same
    ''' text.
    ''' </summary>
    Sub SetComboText(ByVal comboFeatureId As ComboFeature, ByVal text As String)
    ''' <summary>
    ''' Populates generated list with the given items
    ''' </summary>
    Sub SetGeneratedList(ByVal listId As GeneratedList, ByVal items As IEnumerable(Of GeneratedListItem))
    ''' <summary>
    ''' Sets availability status of an item in the generated list
    ''' </summary>
    Sub TransitionGeneratedListItem(ByVal listId As GeneratedList, ByVal name As String, ByVal state As FeatureTransition)
    ''' <summary>
    ''' Receives the highlighter most recently passed to the module, which
    ''' GetSelectedHighlighter also returns.
    ''' </summary>
    Sub SelectHighlighter(ByVal highlighterId As HighlighterFeature)
    ''' <summary>
    ''' While OCR is in progress the erasor and highlighter flags always arrive False, whatever
    ''' the caller asked for.
    ''' </summary>
    Sub EnableHighlighterFeatures(ByVal enableErasor As Boolean, ByVal enableCrossOut As Boolean, ByVal enableHighlighting As Boolean, ByVal enableCircles As Boolean)
    Sub SetHighlighterNames()
    ''' <summary>
    ''' Tells to close and hide the Find Bar
    ''' </summary>
    Sub HideFindBar()
    ''' <summary>
    ''' Regenerates thumbnail for the given page
    ''' </summary>
    Sub RefreshPageThumbnail(ByVal docIdx As Short)
    ''' <summary>
    ''' Changes the size of the page thumbnail for all pages
    ''' </summary>
    ''' <param name="height">New thumbnail height in pixels</param>
    ''' <param name="width">New thumbnail width in pixels</param>
    Sub ResizePageThumbnail(ByVal height As Short, ByVal width As Short)
    ''' <summary>
    ''' Retrieves the page thumbnail size. Returns through ByRef in the same height, width order
    ''' that ResizePageThumbnail takes.
    ''' </summary>
    ''' <param name="height">Thumbnail height in pixels</param>
    ''' <param name="width">Thumbnail width in pixels</param>
    Sub GetPageThumbnailSize(ByRef height As Short, ByRef width As Short)
    ''' <summary>
    ''' Receives the rectangle passed to the module's RepositionPageThumbnailWindow.
    ''' </summary>
    Sub RepositionPageThumbnailWindow(rectShown As System.Drawing.Rectangle)
    ''' <summary>
    ''' Returns the ToolStripProgressBar control itself. Windows Forms requires it be updated on
    ''' the thread that created it.
    ''' </summary>
    Function GetProgressBar() As System.Windows.Forms.ToolStripProgressBar
    Sub ChangeTextColor(ByVal textColorFeature As TextColorFeature)
    Sub ChangeBackgroundColor(ByVal backgroundColorFeature As BackgroundColorFeature)
    ''' <summary>
    ''' True when speech recognition has started, False when it has stopped.
    ''' </summary>
    Sub SetSpeechToText(ByVal recognitionStarted As Boolean)
    ''' <summary>
    ''' Updates UI depending on whether the current document is in the thumbnail view mode
    ''' </summary>
    ''' <param name="visible">True to show Next and Previous Page buttons and the page edit box</param>
    Sub SetPageControlsVisibility(visible As Boolean)

End Interface
