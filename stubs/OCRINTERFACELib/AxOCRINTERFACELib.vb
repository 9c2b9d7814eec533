' Stands in for the ActiveX wrapper of the OCR engine (AxOCRINTERFACELib.AxOCRInterface): its pages,
' engines (one: Tesseract), languages (those tesseract has installed) and the events of the
' asynchronous work. The Async... calls of a PAGE run tesseract on a worker thread; a WinForms timer
' raises the progress and done events on the UI thread when the work is finished.
Imports System.ComponentModel
Imports System.Threading
Imports OCRINTERFACELib

Namespace AxOCRINTERFACELib

    Public Class _DOCRInterfaceEvents_AsyncAutoRotateDoneEvent
        Public pageNumber As Integer
        ''' <summary>Degrees the page was turned clockwise (0, 90, 180 or 270).</summary>
        Public bestAngle As Integer
        Public Sub New(pageNumber As Integer, bestAngle As Integer)
            Me.pageNumber = pageNumber : Me.bestAngle = bestAngle
        End Sub
    End Class

    Public Class _DOCRInterfaceEvents_AsyncMultipleTasksDoneEvent
        Public pageNumber As Integer
        Public Sub New(pageNumber As Integer)
            Me.pageNumber = pageNumber
        End Sub
    End Class

    Public Class _DOCRInterfaceEvents_AsyncRecognizeDoneEvent
        Public pageNumber As Integer
        Public successful As Boolean
        Public Sub New(pageNumber As Integer, successful As Boolean)
            Me.pageNumber = pageNumber : Me.successful = successful
        End Sub
    End Class

    Public Class _DOCRInterfaceEvents_AutoRotateProgressEvent
        Public percentDone As Integer
        Public Sub New(percentDone As Integer)
            Me.percentDone = percentDone
        End Sub
    End Class

    Public Class _DOCRInterfaceEvents_RecognizeProgressEvent
        Public percentDone As Integer
        Public Sub New(percentDone As Integer)
            Me.percentDone = percentDone
        End Sub
    End Class

    Public Class _DOCRInterfaceEvents_RequestPDFPasswordEvent
        Public password As String = ""
        Public isResultValid As Boolean
        Public retry As Boolean
    End Class

    Public Delegate Sub _DOCRInterfaceEvents_AsyncAutoRotateDoneEventHandler(sender As Object, e As _DOCRInterfaceEvents_AsyncAutoRotateDoneEvent)
    Public Delegate Sub _DOCRInterfaceEvents_AsyncMultipleTasksDoneEventHandler(sender As Object, e As _DOCRInterfaceEvents_AsyncMultipleTasksDoneEvent)
    Public Delegate Sub _DOCRInterfaceEvents_AsyncRecognizeDoneEventHandler(sender As Object, e As _DOCRInterfaceEvents_AsyncRecognizeDoneEvent)
    Public Delegate Sub _DOCRInterfaceEvents_AutoRotateProgressEventHandler(sender As Object, e As _DOCRInterfaceEvents_AutoRotateProgressEvent)
    Public Delegate Sub _DOCRInterfaceEvents_RecognizeProgressEventHandler(sender As Object, e As _DOCRInterfaceEvents_RecognizeProgressEvent)
    Public Delegate Sub _DOCRInterfaceEvents_RequestPDFPasswordEventHandler(sender As Object, e As _DOCRInterfaceEvents_RequestPDFPasswordEvent)

    ''' <summary>
    ''' Inherits Control, whereas an Ax wrapper made by aximp inherits AxHost, so no ActiveX control
    ''' is created or hosted here; the OCR work is done by the PAGE methods, which run tesseract.
    ''' </summary>
    <DesignerCategory("Code")>
    Public Class AxOCRInterface
        Inherits Control
        Implements ISupportInitialize

        ' The work of one Async... call: 1 auto-rotate, 2 recognize, 3 both (as TasksToDo asks).
        Private Class Job
            Public Page As PAGE
            Public Kind As Integer
            Public Worker As Thread
            Public Angle As Integer
            Public Ok As Boolean
        End Class

        Private ReadOnly m_jobs As New List(Of Job)
        Private ReadOnly m_timer As New System.Windows.Forms.Timer() With {.Interval = 30}
        Private m_languages As LANGUAGECOLLECTION

        Public Event AsyncAutoRotateDone As _DOCRInterfaceEvents_AsyncAutoRotateDoneEventHandler
        Public Event AsyncMultipleTasksDone As _DOCRInterfaceEvents_AsyncMultipleTasksDoneEventHandler
        Public Event AsyncRecognizeDone As _DOCRInterfaceEvents_AsyncRecognizeDoneEventHandler
        Public Event AutoRotateProgress As _DOCRInterfaceEvents_AutoRotateProgressEventHandler
        Public Event RecognizeProgress As _DOCRInterfaceEvents_RecognizeProgressEventHandler
        Public Event RequestPDFPassword As _DOCRInterfaceEvents_RequestPDFPasswordEventHandler

        Public Sub New()
            Pages = New PAGECOLLECTION With {.Control = Me}
            Engines = New ENGINECOLLECTION()
            Engines.Items.Add(New ENGINE())
            AddHandler m_timer.Tick, AddressOf Tick
        End Sub

        ''' <summary>
        ''' OcxState is only stored here, and nothing in this file reads it. AxHost instead uses the
        ''' OcxState it is given to restore the ActiveX control's saved properties.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Pages As PAGECOLLECTION
        Public ReadOnly Property Engines As ENGINECOLLECTION

        Public ReadOnly Property Languages As LANGUAGECOLLECTION
            Get
                If m_languages Is Nothing Then
                    m_languages = New LANGUAGECOLLECTION()
                    For Each code In Tesseract.InstalledLanguages()
                        m_languages.Items.Add(New OCRINTERFACELib.LANGUAGE With {.Code = code, .EnglishName = Tesseract.EnglishName(code), .Enabled = (code = "eng")})
                    Next
                End If
                Return m_languages
            End Get
        End Property

        ''' <summary>Language flags as the engine numbers them (2 French, 4 German, 128 Dutch); held.</summary>
        Public Property Language As Integer
        Public Property RecognitionSpeed As Integer = 5
        Public Property IllegibleCharacter As String = "~"

        Public Function CountPages(fileName As String) As Integer
            Try
                Return Tesseract.CountPages(fileName)
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>The enabled languages as tesseract's -l argument, e.g. "eng+fra".</summary>
        Friend Function LanguageCodes() As String
            Dim codes As New List(Of String)
            For Each l As OCRINTERFACELib.LANGUAGE In Languages
                If l.Enabled Then codes.Add(l.Code)
            Next
            Return If(codes.Count = 0, "eng", String.Join("+", codes))
        End Function

        ''' <summary>Raises RequestPDFPassword; the password, or Nothing when none was given.</summary>
        Friend Function AskPdfPassword(retry As Boolean) As String
            Dim e As New _DOCRInterfaceEvents_RequestPDFPasswordEvent With {.retry = retry}
            RaiseEvent RequestPDFPassword(Me, e)
            If Not e.isResultValid OrElse String.IsNullOrEmpty(e.password) Then Return Nothing
            Return e.password
        End Function

        Friend Sub Run(page As PAGE, kind As Integer)
            If kind = 3 Then
                Dim t = page.TasksToDo
                kind = If((t And 1) <> 0, 1, 0) Or If(t = 2 OrElse t = 3, 0, 2)
                kind = kind Or 4 ' report with AsyncMultipleTasksDone
            End If
            Dim j As New Job With {.Page = page, .Kind = kind}
            If (kind And 1) <> 0 Then RaiseEvent AutoRotateProgress(Me, New _DOCRInterfaceEvents_AutoRotateProgressEvent(0))
            If (kind And 2) <> 0 Then RaiseEvent RecognizeProgress(Me, New _DOCRInterfaceEvents_RecognizeProgressEvent(0))
            j.Worker = New Thread(Sub()
                                      Try
                                          If (j.Kind And 1) <> 0 Then j.Angle = j.Page.AutoRotate()
                                          j.Ok = True
                                          If (j.Kind And 2) <> 0 Then j.Ok = j.Page.Recognize()
                                      Catch ex As Exception
                                          j.Ok = False
                                      End Try
                                  End Sub) With {.IsBackground = True}
            m_jobs.Add(j)
            j.Worker.Start()
            m_timer.Enabled = True
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            Dim done = m_jobs.Find(Function(j) Not j.Worker.IsAlive)
            If done Is Nothing Then Return
            m_jobs.Remove(done)
            If m_jobs.Count = 0 Then m_timer.Enabled = False
            Dim n = Pages.Items.IndexOf(done.Page) + 1
            If (done.Kind And 1) <> 0 Then
                RaiseEvent AutoRotateProgress(Me, New _DOCRInterfaceEvents_AutoRotateProgressEvent(100))
                If (done.Kind And 4) = 0 Then RaiseEvent AsyncAutoRotateDone(Me, New _DOCRInterfaceEvents_AsyncAutoRotateDoneEvent(n, done.Angle))
            End If
            If (done.Kind And 2) <> 0 Then
                RaiseEvent RecognizeProgress(Me, New _DOCRInterfaceEvents_RecognizeProgressEvent(100))
                If (done.Kind And 4) = 0 Then RaiseEvent AsyncRecognizeDone(Me, New _DOCRInterfaceEvents_AsyncRecognizeDoneEvent(n, done.Ok))
            End If
            If (done.Kind And 4) <> 0 Then
                If (done.Kind And 1) <> 0 Then RaiseEvent AsyncAutoRotateDone(Me, New _DOCRInterfaceEvents_AsyncAutoRotateDoneEvent(n, done.Angle))
                RaiseEvent AsyncMultipleTasksDone(Me, New _DOCRInterfaceEvents_AsyncMultipleTasksDoneEvent(n))
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
