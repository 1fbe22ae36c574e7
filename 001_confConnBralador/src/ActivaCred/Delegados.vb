Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ActivaCred
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub validaUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As validaUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub folioNoTimbradoCompletedEventHandler(ByVal sender As Object, ByVal e As folioNoTimbradoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub listaConsumoCompletedEventHandler(ByVal sender As Object, ByVal e As listaConsumoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub utilizaCodigoCompletedEventHandler(ByVal sender As Object, ByVal e As utilizaCodigoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub creaCuentaCompletedEventHandler(ByVal sender As Object, ByVal e As creaCuentaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub creaOportunidadCompletedEventHandler(ByVal sender As Object, ByVal e As creaOportunidadCompletedEventArgs)
    
End Namespace
