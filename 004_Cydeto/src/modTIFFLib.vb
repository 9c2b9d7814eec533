' Reads bit depth, resolution and page count from TIFF files through LibTiff.Net, and rewrites one
' page of a TIFF as a separate 24-bit RGB TIFF. Page numbers passed in are 1-based and are mapped
' to zero-based directories. The conversion decodes the page into a GDI+ 24bpp bitmap and then
' reads that bitmap's bytes back. It swaps each pixel from blue-green-red to red-green-blue and
' writes the image as one LZW-compressed strip. Each routine opens and disposes its own Tiff
' handle, so calls share no state.
Option Explicit On

Imports BitMiracle.LibTiff.Classic
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Module modTIFFLib
    ''' <summary>
    ''' The outputs start at 1 bit, 300 by 300 and no palette, and keep those values when the file
    ''' cannot be opened or a tag is absent.
    ''' </summary>
    Public Sub TiffGetBPPandRes(ByVal strFile As String, ByVal nTiffPage As Short, ByRef bpp As Short, ByRef xRes As Short, ByRef yRes As Short, ByRef bPallet As Boolean)
        bpp = 1
        xRes = 300
        yRes = 300
        bPallet = False
        'Open the TIFF image
        Dim tiff As BitMiracle.LibTiff.Classic.Tiff
        tiff = BitMiracle.LibTiff.Classic.Tiff.Open(strFile, "r")
        If Not tiff Is Nothing Then
            ' Page 1 selects directory 0.
            tiff.SetDirectory(nTiffPage - 1)
            Dim value() As FieldValue = tiff.GetField(TiffTag.BITSPERSAMPLE)
            If value IsNot Nothing Then
                bpp = value(0).ToInt
            End If
            value = tiff.GetField(TiffTag.SAMPLESPERPIXEL)
            If value IsNot Nothing Then
                ' Total depth is bits per sample times samples per pixel, for example 8 × 3 = 24
                ' for RGB. If only SAMPLESPERPIXEL is present, it multiplies the default of 1.
                bpp = bpp * value(0).ToInt
            End If
            value = tiff.GetField(TiffTag.XRESOLUTION)
            If value IsNot Nothing Then
                xRes = value(0).ToInt
            End If
            value = tiff.GetField(TiffTag.YRESOLUTION)
            If value IsNot Nothing Then
                yRes = value(0).ToInt
            End If
            value = tiff.GetField(TiffTag.PHOTOMETRIC)
            If value IsNot Nothing Then
                ' Only a palette photometric interpretation sets bPallet; any other value leaves
                ' it False.
                If value(0).ToInt = BitMiracle.LibTiff.Classic.Photometric.PALETTE Then
                    bPallet = True
                End If
            End If
            tiff.Dispose()
        End If

    End Sub

    'TIFFGetPageCount
    Public Function TiffGetPageCount(ByVal strfile As String) As Short
        Dim tiff As BitMiracle.LibTiff.Classic.Tiff
        tiff = BitMiracle.LibTiff.Classic.Tiff.Open(strfile, "r")
        Dim nDirectoryCount As Short = 0
        ' The count stays 0 when the file cannot be opened.
        If Not tiff Is Nothing Then
            nDirectoryCount = tiff.NumberOfDirectories
            tiff.Dispose()
        End If
        TiffGetPageCount = nDirectoryCount

    End Function

    ''' <summary>
    ''' SafeKill is called with the output path before the input is opened. The output is written
    ''' only if the page opens, has a usable size and decodes.
    ''' </summary>
    Public Sub TIFFCvt32To24(ByVal strInFile As String, ByVal nTiffPage As Short, ByVal str24File As String)
        'get the pixel data from the image
        SafeKill(str24File)
        Dim bmp As Bitmap = Nothing

        'Open the TIFF image
        Dim tiff As BitMiracle.LibTiff.Classic.Tiff
        tiff = BitMiracle.LibTiff.Classic.Tiff.Open(strInFile, "r")
        If Not tiff Is Nothing Then
            tiff.SetDirectory(nTiffPage - 1)
            Dim value() As FieldValue = tiff.GetField(TiffTag.IMAGEWIDTH)
            Dim nWidth As Integer = value(0).ToInt
            value = tiff.GetField(TiffTag.IMAGELENGTH)
            Dim nHeight As Integer = value(0).ToInt
            value = tiff.GetField(TiffTag.XRESOLUTION)
            ' An absent resolution tag falls back to the same default as TiffGetBPPandRes.
            Dim xRes As Integer = 300
            If value IsNot Nothing Then
                xRes = value(0).ToInt
            End If
            value = tiff.GetField(TiffTag.YRESOLUTION)
            Dim yRes As Integer = 300
            If value IsNot Nothing Then
                yRes = value(0).ToInt
            End If

            'Read in the possibly multiple strips
            Dim pix() As Integer = Nothing
            ' The pixel count is checked in Long so the check itself cannot overflow. For example,
            ' 50000 × 50000 = 2.5 billion exceeds Integer.MaxValue, so no buffer is made and
            ' nothing is written.
            If nWidth > 0 AndAlso nHeight > 0 AndAlso CLng(nWidth) * CLng(nHeight) <= CLng(Integer.MaxValue) Then
                pix = New Integer(nHeight * nWidth - 1) {}
            End If
            ' Read the image into the memory buffer 

            If pix IsNot Nothing AndAlso tiff.ReadRGBAImage(nWidth, nHeight, pix) Then
                ' Show the decoded image
                bmp = New Bitmap(nWidth, nHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                bmp.SetResolution(xRes, yRes)
                ' Plot the data 
                Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)
                Dim bmpdata As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
                ' The array spans the padded stride, so row padding stays zero; a 10-pixel row
                ' uses 30 bytes of a 32-byte stride.
                Dim bytes(bmpdata.Stride * bmpdata.Height - 1) As Byte
                For y As Integer = 0 To bmp.Height - 1
                    Dim rgbaIndex As Integer = y * bmp.Width
                    ' ReadRGBAImage fills its raster from the bottom row upward, so raster row y
                    ' goes to bitmap row Height - 1 - y.
                    Dim srcIndex As Int32 = (bmp.Height - y - 1) * bmpdata.Stride
                    For x As Integer = 0 To bmp.Width - 1
                        Dim rgb As Integer = pix(rgbaIndex)
                        rgbaIndex += 1
                        ' Each packed pixel holds red in the low byte and blue in bits 16–23.
                        ' Writing blue, green, red matches the Format24bppRgb memory order; opaque
                        ' red &HFF0000FF becomes bytes 0, 0, 255.
                        bytes(srcIndex) = CType((rgb >> 16) And &HFF, Byte)
                        bytes(srcIndex + 1) = CType((rgb >> 8) And &HFF, Byte)
                        bytes(srcIndex + 2) = CType((rgb And &HFF), Byte)
                        srcIndex += 3
                    Next
                Next
                ' Update the image 
                Marshal.Copy(bytes, 0, bmpdata.Scan0, bytes.Length)
                bmp.UnlockBits(bmpdata)
            End If
            tiff.Dispose()
        End If

        If Not bmp Is Nothing Then
            Using output As BitMiracle.LibTiff.Classic.Tiff = BitMiracle.LibTiff.Classic.Tiff.Open(str24File, "w")
                Dim raster() As Byte = getImageRasterBytes(bmp, PixelFormat.Format24bppRgb)
                output.SetField(TiffTag.IMAGEWIDTH, bmp.Width)
                output.SetField(TiffTag.IMAGELENGTH, bmp.Height)
                output.SetField(TiffTag.COMPRESSION, Compression.LZW)
                output.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB)
                ' One strip holds the whole image, so the scanlines below are written in order 0
                ' to Height - 1.
                output.SetField(TiffTag.ROWSPERSTRIP, bmp.Height)
                output.SetField(TiffTag.XRESOLUTION, bmp.HorizontalResolution)
                output.SetField(TiffTag.YRESOLUTION, bmp.VerticalResolution)
                output.SetField(TiffTag.BITSPERSAMPLE, 8)
                output.SetField(TiffTag.SAMPLESPERPIXEL, 3)
                output.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                ' Stride is recovered from the buffer length, which is Stride × Height from
                ' getImageRasterBytes.
                Dim stride As Integer = raster.Length \ bmp.Height
                ' The bitmap bytes are blue-green-red, but PHOTOMETRIC RGB expects red first, so
                ' each pixel is swapped in place before writing.
                convertSamples(raster, bmp.Width, bmp.Height)
                Dim rasterPtr As Integer = 0
                For i = 0 To bmp.Height - 1
                    ' Each scanline starts at the row's stride offset, so padding bytes are
                    ' skipped.
                    output.WriteScanline(raster, rasterPtr, i, 0)
                    rasterPtr += stride
                Next
            End Using
            bmp.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Copies the locked bitmap's memory, padding included, into a new array of Stride × Height
    ''' bytes. Any exception during the lock or copy returns Nothing.
    ''' </summary>
    Private Function getImageRasterBytes(ByVal bmp As Bitmap, ByVal format As PixelFormat) As Byte()
        Dim bits As BitmapData
        Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim rgbValues As Byte() = Nothing
        Try
            bits = bmp.LockBits(rect, ImageLockMode.ReadWrite, format)
            ' Declare an array to hold the bytes of the bitmap. 
            rgbValues = New [Byte](bits.Stride * bits.Height - 1) {}
            ' Copy the RGB values into the array.
            Marshal.Copy(bits.Scan0, rgbValues, 0, rgbValues.Length)
            bmp.UnlockBits(bits)
        Catch
            Return Nothing
        End Try
        Return rgbValues
    End Function
    ''' <summary>
    ''' Swaps the first and third byte of every 3-byte pixel in each row, leaving the row padding
    ''' untouched. For example, 0, 0, 255 becomes 255, 0, 0. It assumes data.Length divides evenly
    ''' by height.
    ''' </summary>
    Private Sub convertSamples(ByVal data As Byte(), ByVal width As Integer, ByVal height As Integer)
        Dim stride As Integer = data.Length \ height
        For y As Integer = 0 To height - 1
            Dim offset As Integer = stride * y
            Dim [end] As Integer = offset + (width * 3)
            ' Only width × 3 bytes per row are visited, so padding beyond them is ignored.
            For i As Integer = offset To [end] - 1 Step 3
                Dim temp As Byte = data(i + 2)
                data(i + 2) = data(i)
                data(i) = temp
            Next
        Next
    End Sub
End Module
