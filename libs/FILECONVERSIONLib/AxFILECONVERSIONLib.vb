' AxFILECONVERSIONLib: the FileConversion control (frmInvisibleControls.Convert). A WinForms control
' (no ActiveX); OcxState is accepted and ignored. The work is done by FILECONVERSIONLib.KCFileConversion.
Imports FILECONVERSIONLib

Namespace AxFILECONVERSIONLib

    ''' <summary>
    ''' Page numbers from ConvertFileToTIFF start at 1.
    ''' </summary>
    Public Class _DFileConversionEvents_VirtualPrinterPagePrintedEvent
        Public pageNum As Integer
        Public Sub New(page As Integer)
            pageNum = page
        End Sub
    End Class

    Public Delegate Sub _DFileConversionEvents_VirtualPrinterPagePrintedEventHandler(sender As Object, e As _DFileConversionEvents_VirtualPrinterPagePrintedEvent)

    ''' <summary>
    ''' Draws nothing. The empty ISupportInitialize methods let designer-generated BeginInit and
    ''' EndInit calls go through.
    ''' </summary>
    Public Class AxFileConversion
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>Raised when a paged (PDF) conversion starts, then once for each page read.</summary>
        Public Event VirtualPrinterDocumentStarted As EventHandler
        Public Event VirtualPrinterPagePrinted As _DFileConversionEvents_VirtualPrinterPagePrintedEventHandler

        Public Property OcxState As System.Windows.Forms.AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property RTFInputIdentifier As Integer = KCFileConversion.FormatRTF
        Public ReadOnly Property RTFOutputIdentifier As Integer = KCFileConversion.FormatRTF

        ''' <summary>Converts inFile (format inputFormat, 0 = find out) to outFile in outputFormat.
        ''' Returns the input format's identifier, or -1 (and no outFile) when it cannot.</summary>
        Public Function ConvertFileEx(inFile As String, outFile As String, inputFormat As Integer, outputFormat As Integer, Optional flags As Integer = 0) As Integer
            ' started is captured by the lambda and is local to each call.
            ' VirtualPrinterDocumentStarted is therefore raised once, just before the first page,
            ' and only if a page is reported.
            Dim started = False
            Return KCFileConversion.Convert(inFile, outFile, inputFormat, outputFormat,
                Sub(page)
                    If Not started Then RaiseEvent VirtualPrinterDocumentStarted(Me, EventArgs.Empty)
                    started = True
                    RaiseEvent VirtualPrinterPagePrinted(Me, New _DFileConversionEvents_VirtualPrinterPagePrintedEvent(page))
                End Sub)
        End Function

        ''' <summary>Renders a PDF as a multi-page 300 dpi TIFF (Debian's poppler-utils pdftoppm and
        ''' libtiff-tools tiffcp). Returns 0, or -1 for other inputs or when the tools are missing,
        ''' after which the callers convert the text instead.</summary>
        Public Function ConvertFileToTIFF(inFile As String, outFile As String, Optional maxPages As Integer = 0) As Integer
            Dim src = KCFileConversion.LocalPath(inFile), dst = KCFileConversion.LocalPath(outFile)
            ' Each call gets its own temporary folder, so page files of concurrent conversions do
            ' not mix. The Finally deletes it even after an early Return.
            Dim work = IO.Path.Combine(IO.Path.GetTempPath(), "kcv" & Guid.NewGuid().ToString("N"))
            Try
                If KCFileConversion.DetectFormat(src) <> KCFileConversion.FormatPDF Then Return -1
                IO.Directory.CreateDirectory(work)
                ' -l sets the last page rendered. A maxPages of 0 or less renders every page.
                Dim last = If(maxPages > 0, " -l " & maxPages, "")
                If Run("pdftoppm", "-r 300 -gray -tiff -tiffcompression lzw" & last & " """ & src & """ """ & IO.Path.Combine(work, "p") & """") <> 0 Then Return -1
                ' Pages are sorted numerically on the part after the last "-". With a plain string
                ' sort, an unpadded p-10 would land before p-2.
                Dim pages = IO.Directory.GetFiles(work, "p-*.tif").OrderBy(Function(f) CInt(IO.Path.GetFileNameWithoutExtension(f).Split("-"c).Last())).ToArray()
                If pages.Length = 0 Then Return -1
                ' These events follow rendering and only count the page files. They are not raised
                ' as pdftoppm produces each page.
                RaiseEvent VirtualPrinterDocumentStarted(Me, EventArgs.Empty)
                For i = 1 To pages.Length
                    RaiseEvent VirtualPrinterPagePrinted(Me, New _DFileConversionEvents_VirtualPrinterPagePrintedEvent(i))
                Next
                ' A single page is copied as it is. Several pages are joined by tiffcp, which
                ' takes the destination as its last argument.
                If pages.Length = 1 Then
                    IO.File.Copy(pages(0), dst, True)
                ElseIf Run("tiffcp", String.Join(" ", pages.Select(Function(f) """" & f & """")) & " """ & dst & """") <> 0 Then
                    Return -1
                End If
                Return 0
            Catch
                Return -1
            Finally
                Try
                    If IO.Directory.Exists(work) Then IO.Directory.Delete(work, True)
                Catch
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Waits with no timeout for the tool to finish and returns its exit code. When the process
        ''' cannot be started, the result is -1.
        ''' </summary>
        Private Shared Function Run(tool As String, args As String) As Integer
            Try
                Using pr = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo(tool, args) With {.UseShellExecute = False, .CreateNoWindow = True})
                    pr.WaitForExit()
                    Return pr.ExitCode
                End Using
            Catch
                Return -1
            End Try
        End Function

        Public Function GetConversionFromID(id As Integer) As CONVERSION
            ' Returns Nothing when no conversion has that identifier.
            Return KCFileConversion.Conversions.FirstOrDefault(Function(c) c.Identifier = id)
        End Function

        Public Function TextInputFormats(Optional all As Boolean = False) As CONVERSIONCOLLECTION
            Dim c As New CONVERSIONCOLLECTION
            c.List.AddRange(KCFileConversion.Conversions)
            Return c
        End Function

        Public Function TextOutputFormats(Optional all As Boolean = False) As CONVERSIONCOLLECTION
            Dim c As New CONVERSIONCOLLECTION
            ' Output formats keep only identifiers up to the value of FormatDOCX, while the input
            ' list takes every conversion.
            c.List.AddRange(KCFileConversion.Conversions.Where(Function(x) x.Identifier <= KCFileConversion.FormatDOCX))
            Return c
        End Function
    End Class

End Namespace
