''' <summary>
''' Callbacks through which a scan reports progress, completion, cancellation, failure and
''' scanner-button presses.
''' </summary>
Public Interface IConsumeImgCapture
	Sub ScanCanceled()
	Sub ScanDone()
	Sub ScanFailed()
	Sub ScannerButtonPressed()
	Sub ScanPercentDone(ByVal pctDone As Integer)
	Sub TransferReady()
End Interface
