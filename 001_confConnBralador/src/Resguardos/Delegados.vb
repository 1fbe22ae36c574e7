Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Resguardos
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub agregaAddendaCompletedEventHandler(ByVal sender As Object, ByVal e As agregaAddendaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub validaServicioCompletedEventHandler(ByVal sender As Object, ByVal e As validaServicioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub agregaPdfCompletedEventHandler(ByVal sender As Object, ByVal e As agregaPdfCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub agregaPdfProveedorCompletedEventHandler(ByVal sender As Object, ByVal e As agregaPdfProveedorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub guardaXmlProvCompletedEventHandler(ByVal sender As Object, ByVal e As guardaXmlProvCompletedEventArgs)
    
End Namespace
