''' <summary>
''' The library's form of the checks: the same key tests with the certificate path as a fifth
''' argument (every caller passes the .cer of the series being checked).
''' </summary>
Partial Public Class csUtilsCertificados
    Public Shared Function esPasswordCorrecto(ByVal pRutaKey As String, ByVal pPwd As String, ByVal pRfcContr As String, _
                                              ByVal pIdSerie As Integer, ByVal pRutaCer As String) As Boolean
        Return esPasswordCorrecto(pRutaKey, pPwd, pRfcContr, pIdSerie)
    End Function

    Public Shared Function esKeyDeCert(ByVal pRutaCer As String, ByVal pRutaKey As String, ByVal pIdSerie As Integer, _
                                       ByVal ppwd As String, ByVal pRutaCer2 As String) As Boolean
        Return esKeyDeCert(pRutaCer, pRutaKey, pIdSerie, ppwd)
    End Function
End Class
