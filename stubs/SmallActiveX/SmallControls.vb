' Stands in for three small ActiveX helpers and one COM type:
' - AxREFERENCELINKERLib.AxReferenceLinker (REFERENCELINKERLib): opened words in Microsoft
'   Encarta's dictionary or encyclopaedia. Encarta is not to be had: no look-up opens (False),
'   the last request is kept.
' - AxACCESSIBLEDIALOGSLib.AxAccessibleDialogCtrl (ACCESSIBLEDIALOGSLib): enlarged and read aloud
'   the Windows common dialogs; here the settings are kept and the dialogs stay as they are.
' - stdole.IPictureDisp (OLE Automation): the picture interface the code passes around.
Imports System.ComponentModel

Namespace AxREFERENCELINKERLib
    Public Class AxReferenceLinker
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State
        Public ReadOnly Property LanguageCode As Integer
        Public ReadOnly Property EncartaVersion As Integer
        Public ReadOnly Property LastLookup As String = ""

        Public Function LinkToEncarta(ByVal languageCode As Integer, ByVal version As Integer) As Boolean
            _LanguageCode = languageCode : _EncartaVersion = version
            Return False
        End Function

        Public Function OpenDefinition(ByVal word As String) As Boolean
            _LastLookup = word
            Return False
        End Function

        Public Function OpenReference(ByVal word As String) As Boolean
            _LastLookup = word
            Return False
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace AxACCESSIBLEDIALOGSLib
    Public Class AxAccessibleDialogCtrl
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State
        Public Property EnableDialogEnlargement As Boolean
        Public Property EnableDialogReading As Boolean
        Public ReadOnly Property ReadingVoice As Object

        Public Sub SetReadingVoice(ByVal voice As Object)
            _ReadingVoice = voice
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace stdole
    Public Interface IPictureDisp
        ReadOnly Property Handle As Integer
        ReadOnly Property hPal As Integer
        ReadOnly Property Type As Short
        ReadOnly Property Width As Integer
        ReadOnly Property Height As Integer
    End Interface
End Namespace
