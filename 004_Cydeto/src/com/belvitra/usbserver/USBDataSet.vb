Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Runtime.Serialization

Namespace com.belvitra.usbserver

    ''' <summary>
    ''' The typed data set that the USB-licence web service (Service1: GetUBSData, UpdataUSBData)
    ''' sends and receives. The client code reads no table or column of it by name, so it adds
    ''' nothing to the plain DataSet beyond its name and XML namespace; whatever tables the
    ''' service sends are read into it as they come.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategory("code")>
    <System.Xml.Serialization.XmlRoot("USBDataSet")>
    Public Class USBDataSet
        Inherits DataSet

        Public Const DataSetXmlNamespace As String = "http://www.usbservice.example/usbservice/USBDataSet.xsd"

        Public Sub New()
            MyBase.New("USBDataSet")
            Me.Namespace = DataSetXmlNamespace
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides Function Clone() As DataSet
            Dim copy As USBDataSet = CType(MyBase.Clone(), USBDataSet)
            Return copy
        End Function
    End Class

End Namespace
