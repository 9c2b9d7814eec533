' Declares asynchronous-completion handler delegates in two namespaces: three for license renew,
' check-out and check-in operations, and nine for operations on locations, network properties, the
' universal library, keys and a bucket name. Each delegate fixes the signature that a completion
' handler must match: a sender object and an args object of the type named after the operation.
' The args types are declared elsewhere in these namespaces, so this file only links each
' operation name to the handler shape its completion event uses.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.cltvar
    
    ''' <summary>
    ''' Each handler here takes its operation's own args type rather than a common base, so a
    ''' handler written for one operation cannot be attached to another.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub LicenseRenewCompletedEventHandler(ByVal sender As Object, ByVal e As LicenseRenewCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub LicenseCheckOutCompletedEventHandler(ByVal sender As Object, ByVal e As LicenseCheckOutCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub LicenseCheckInCompletedEventHandler(ByVal sender As Object, ByVal e As LicenseCheckInCompletedEventArgs)
    
End Namespace

Namespace com.belvitra.UnivLibService
    
    ''' <summary>
    ''' This namespace repeats the same pattern, one delegate for each completed operation, each
    ''' with a distinct args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub RemoveLocationCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveLocationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub SetNetPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As SetNetPropertiesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub ReadUniversalLibCompletedEventHandler(ByVal sender As Object, ByVal e As ReadUniversalLibCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub ReadSecretKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ReadSecretKeyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub RemoveNetPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveNetPropertiesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub ReadLocationCompletedEventHandler(ByVal sender As Object, ByVal e As ReadLocationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub ReadAccessKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ReadAccessKeyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub ReadBucketNameCompletedEventHandler(ByVal sender As Object, ByVal e As ReadBucketNameCompletedEventArgs)
    
    ''' <summary>
    ''' The last delegate follows the same sender-and-args signature as every other delegate in this
    ''' file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub SetLocationCompletedEventHandler(ByVal sender As Object, ByVal e As SetLocationCompletedEventArgs)
    
End Namespace
