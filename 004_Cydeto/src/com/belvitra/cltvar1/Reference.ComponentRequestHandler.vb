' Declares the delegate type that handlers for the ComponentRequest web-service call's completion
' event must match; it takes the sender and its completion arguments.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.cltvar1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ComponentRequestCompletedEventHandler(ByVal sender As Object, ByVal e As ComponentRequestCompletedEventArgs)
    
End Namespace
