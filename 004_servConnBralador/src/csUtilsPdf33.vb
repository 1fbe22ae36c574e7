' Fills status and Logo for PDF generation. Status is queried only for version "3.3" and is
' otherwise left as passed. Logo comes from the RFC and ruta, and errors are only logged, so both
' may stay unchanged.
Imports UtileriasBuzon

Public Class csUtilsPdf33

    Shared Sub obtenDatosBdPDF(ByVal idCfdi As Integer, ByRef status As String,
 ByRef Logo As String, ByVal version As String, ByVal ruta As String,
 ByVal rfc As String)
        Dim descripcionStatusConcat = ""
        Dim nomCertEmis As String = ""
        Dim serieCertEmis As String = ""
        Dim fechaTimb As String = ""
        Dim cfdiDal As New cfdDAL
        Try
            If version = "3.3" Then
                status = cfdiDal.verStatusFacturaCFDI_33(idCfdi, csUtilsServicio.conexionBD)
            End If
            Dim logoDal As New logoDAL
            Logo = logoDal.getRutaLogoByRFC(rfc, ruta, csUtilsServicio.conexionBD)
        Catch ex As Exception
            csUtilsServicio.writeLog("Ocurrió un error al obtener los datos de la base de datos para generar el PDF: " & ex.Message)
        End Try
    End Sub

End Class
