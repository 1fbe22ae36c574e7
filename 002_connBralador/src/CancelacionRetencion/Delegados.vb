' The completion delegates of the CancelacionRetencion proxy (BRALADORService.vb's events name them).
Namespace CancelacionRetencion
    ''' <summary>
    ''' These share names with the Cancelacion delegates but are separate types in their own
    ''' namespace, each bound to this namespace's args class. A handler written for one proxy's
    ''' event therefore does not fit the other's.
    ''' </summary>
    Public Delegate Sub CambiaPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As CambiaPasswordCompletedEventArgs)
    Public Delegate Sub getTimbreCFDICompletedEventHandler(ByVal sender As Object, ByVal e As getTimbreCFDICompletedEventArgs)
    ''' <summary>
    ''' Only the signature is fixed here. sender is typed Object, so a handler must cast it to reach
    ''' the proxy that raised the event.
    ''' </summary>
    Public Delegate Sub getRetencionCompletedEventHandler(ByVal sender As Object, ByVal e As getRetencionCompletedEventArgs)
    Public Delegate Sub cancelaCFDISignatureCompletedEventHandler(ByVal sender As Object, ByVal e As cancelaCFDISignatureCompletedEventArgs)
    Public Delegate Sub getXMLCompletedEventHandler(ByVal sender As Object, ByVal e As getXMLCompletedEventArgs)
    Public Delegate Sub cancelaRetencionCompletedEventHandler(ByVal sender As Object, ByVal e As cancelaRetencionCompletedEventArgs)
    Public Delegate Sub getCancelacionPorSeguimientoCompletedEventHandler(ByVal sender As Object, ByVal e As getCancelacionPorSeguimientoCompletedEventArgs)
    Public Delegate Sub getCFDIXmlCompletedEventHandler(ByVal sender As Object, ByVal e As getCFDIXmlCompletedEventArgs)
    Public Delegate Sub getTimbreCFDIXMLCompletedEventHandler(ByVal sender As Object, ByVal e As getTimbreCFDIXMLCompletedEventArgs)
End Namespace
