Namespace UtileriasBuzon
    ''' <summary>Contribuyentes emisores (tabla rfc).</summary>
    Public Class rfcDAL
        Private Const campos As String = "Rfc=@Rfc, Contrasena=@Contrasena, URL=@URL, Series=@Series, Mail=@Mail, MailPassword=@MailPassword, SMTP=@SMTP, Puerto=@Puerto, `SSL`=@SSL, CopiaCorreo=@CopiaCorreo, Regimen=@Regimen, Propina=@Propina, ImprimeReporte=@ImprimeReporte, ProcesaUTF8=@ProcesaUTF8, NombreReporte=@NombreReporte, ResguardoPDF=@ResguardoPDF, Telefono=@Telefono, MailNotifCanc2018=@MailNotifCanc2018, RutaFacturador=@RutaFacturador, CreaTxtResp=@CreaTxtResp"

        ''' <summary>Solo los activos.</summary>
        Public Function getRFC(ByVal conexion As String) As List(Of rfcBE)
            ' Inactive RFCs are left out here, while getRFCByRFC finds them too.
            Return csConexionBD.lista(Of rfcBE)(conexion, "SELECT * FROM rfc WHERE Activo=1 ORDER BY Rfc")
        End Function

        Public Function getRFCByRFC(ByVal rfc As String, ByVal conexion As String) As rfcBE
            Return csConexionBD.uno(Of rfcBE)(conexion, "SELECT * FROM rfc WHERE Rfc=@rfc", "@rfc", rfc)
        End Function

        Public Function registraRfc(ByVal rfc As rfcBE, ByVal conexion As String) As Boolean
            ' IdRfc is replaced with the generated key, and the result is whether that key is
            ' positive.
            rfc.IdRfc = csConexionBD.inserta(conexion, "INSERT INTO rfc SET " & campos, rfc)
            Return rfc.IdRfc > 0
        End Function

        Public Function modificaRfc(ByVal rfc As rfcBE, ByVal conexion As String) As Boolean
            ' @IdRfc in the WHERE is bound from the same entity, so it must already hold the row's
            ' key.
            Return csConexionBD.ejecuta(conexion, "UPDATE rfc SET " & campos & " WHERE IdRfc=@IdRfc", rfc) > 0
        End Function

        ''' <summary>Alta con los datos de la cuenta; si el RFC ya existe actualiza esos datos y lo reactiva.</summary>
        Public Function registraRfcBasico(ByVal rfc As rfcBE, ByVal conexion As String) As Boolean
            ' When the insert collides with an existing unique key, only these four account fields
            ' are overwritten and Activo goes back to 1; every other column keeps its value.
            Return csConexionBD.ejecuta(conexion, "INSERT INTO rfc (Rfc, Contrasena, Series, Propina, Regimen) VALUES (@Rfc, @Contrasena, @Series, @Propina, @Regimen) " &
                                        "ON DUPLICATE KEY UPDATE Contrasena=VALUES(Contrasena), Series=VALUES(Series), Propina=VALUES(Propina), Regimen=VALUES(Regimen), Activo=1", rfc) > 0
        End Function

        Public Function eliminaRfc(ByVal rfc As String, ByVal conexion As String) As Boolean
            ' Removes the row outright instead of clearing Activo, so neither getRFC nor
            ' getRFCByRFC finds it afterwards.
            Return csConexionBD.ejecuta(conexion, "DELETE FROM rfc WHERE Rfc=@rfc", "@rfc", rfc) > 0
        End Function
    End Class
End Namespace
