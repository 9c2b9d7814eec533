Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

' Small helpers the files name as classes or modules of their own.

''' <summary>Tree view helpers.</summary>
Public Module TreeViewExtensions
    Private Const TVIF_STATE As Integer = &H8
    Private Const TVIS_STATEIMAGEMASK As Integer = &HF000
    Private Const TV_FIRST As Integer = &H1100
    Private Const TVM_SETITEM As Integer = TV_FIRST + 63

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure TVITEM
        Public mask As Integer
        Public hItem As IntPtr
        Public state As Integer
        Public stateMask As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpszText As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public iSelectedImage As Integer
        Public cChildren As Integer
        Public lParam As IntPtr
    End Structure

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As TVITEM) As IntPtr
    End Function

    ''' <summary>Hides the check box of one node of a tree with check boxes (state image 0).</summary>
    <Extension()>
    Public Sub HideCheckBox(ByVal node As TreeNode)
        If node Is Nothing OrElse node.TreeView Is Nothing OrElse Not node.TreeView.IsHandleCreated Then Exit Sub
        Dim item As New TVITEM With {.hItem = node.Handle, .mask = TVIF_STATE, .stateMask = TVIS_STATEIMAGEMASK, .state = 0}
        Try
            SendMessage(node.TreeView.Handle, TVM_SETITEM, IntPtr.Zero, item)
        Catch ex As Exception
        End Try
    End Sub
End Module

''' <summary>Turns an icon or picture into the picture object (stdole.IPictureDisp) the image control takes.</summary>
Public NotInheritable Class PictureDispConverter
    Private Sub New()
    End Sub

    ''' <summary>An icon (PICTYPE_ICON, 3) or bitmap (PICTYPE_BITMAP, 1) as a picture; also usable as a mouse pointer.</summary>
    Public NotInheritable Class Picture
        Implements stdole.IPictureDisp

        Public ReadOnly Property Image As System.Drawing.Image
        Public ReadOnly Property Icon As System.Drawing.Icon
        Private ReadOnly m_type As Short

        Friend Sub New(ByVal icon As System.Drawing.Icon)
            Me.Icon = icon
            Me.Image = icon.ToBitmap()
            m_type = 3
        End Sub

        Friend Sub New(ByVal image As System.Drawing.Image)
            Me.Image = image
            m_type = 1
        End Sub

        Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
            Get
                If Icon IsNot Nothing Then Return Icon.Handle.ToInt32()
                Return 0
            End Get
        End Property

        Public ReadOnly Property hPal As Integer Implements stdole.IPictureDisp.hPal
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property Type As Short Implements stdole.IPictureDisp.Type
            Get
                Return m_type
            End Get
        End Property

        ''' <summary>Width in HIMETRIC (0.01 mm) at 96 dots per inch.</summary>
        Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
            Get
                Return PixelsToHimetric(Image.Width)
            End Get
        End Property

        Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height
            Get
                Return PixelsToHimetric(Image.Height)
            End Get
        End Property

        ''' <summary>The picture as a mouse pointer (its hot spot at the top left).</summary>
        Public Function ToCursor() As Cursor
            If Icon IsNot Nothing Then Return New Cursor(Icon.Handle)
            Using bmp As New System.Drawing.Bitmap(Image)
                Return New Cursor(bmp.GetHicon())
            End Using
        End Function
    End Class

    Public Shared Function ToIPictureDisp(ByVal icon As System.Drawing.Icon) As stdole.IPictureDisp
        If icon Is Nothing Then Return Nothing
        Return New Picture(icon)
    End Function

    Public Shared Function ToIPictureDisp(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        If image Is Nothing Then Return Nothing
        Return New Picture(image)
    End Function

    ''' <summary>HIMETRIC units (0.01 mm) of a length in pixels at 96 dots per inch (2540 per inch).</summary>
    Public Shared Function PixelsToHimetric(ByVal pixels As Integer) As Integer
        Return CInt(Math.Round(pixels * 2540.0 / 96.0, MidpointRounding.AwayFromZero))
    End Function
End Class

''' <summary>The reading of web pages (Read the Web) under the name the note links use.</summary>
Public NotInheritable Class RTRWebHost
    Private Sub New()
    End Sub

    ''' <summary>Reads the web page at url aloud in the Read the Web window.</summary>
    Public Shared Sub ReadTheWeb(ByVal url As String)
        modTopLevel.ReadTheWeb(url)
    End Sub
End Class
