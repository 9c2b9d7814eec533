' Declares one completion-event delegate for each asynchronous operation of the usbserver web
' service, and each takes the sender and an event-arguments object. A subscriber's method must
' match the delegate for its operation to be attached to that operation's completed event.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.usbserver
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetActiveCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetRegCountCompletedEventHandler(ByVal sender As Object, ByVal e As GetRegCountCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetRegKeyCompletedEventHandler(ByVal sender As Object, ByVal e As GetRegKeyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetUBSDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetUBSDataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetUSBsnRecordCompletedEventHandler(ByVal sender As Object, ByVal e As GetUSBsnRecordCompletedEventArgs)
    
    ''' <summary>
    ''' UpdataUSBData is the only operation here that uses the plain AsyncCompletedEventArgs, so its
    ''' handler sees only Error, Cancelled and UserState and no returned value; the other operations
    ''' each have their own arguments type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub UpdataUSBDataCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Unlike UpdataUSBData, UpdataUSBDataEx gets its own dedicated arguments type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub UpdataUSBDataExCompletedEventHandler(ByVal sender As Object, ByVal e As UpdataUSBDataExCompletedEventArgs)
    
End Namespace
