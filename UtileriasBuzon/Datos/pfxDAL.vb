Namespace UtileriasBuzon
    ''' <summary>PFX por RFC (tabla pfx). Ruta se guarda como nombre de archivo bajo ruta\Cert.</summary>
    Public Class pfxDAL
        ''' <summary>El PFX del RFC con su ruta completa, o Nothing. La contraseña queda cifrada.</summary>
        Public Function getPFX(ByVal rfc As String, ByVal ruta As String, ByVal conexion As String) As pfxBE
            Dim pfx As pfxBE = csConexionBD.uno(Of pfxBE)(conexion, "SELECT * FROM pfx WHERE RfcCont=@rfc", "@rfc", rfc)
            If pfx IsNot Nothing AndAlso pfx.Ruta <> "" AndAlso Not (pfx.Ruta.Contains("\") OrElse pfx.Ruta.Contains("/")) Then
                pfx.Ruta = ruta.TrimEnd("\"c, "/"c) & "\Cert\" & pfx.Ruta
            End If
            Return pfx
        End Function

        Public Function registraPFX(ByVal pfx As pfxBE, ByVal conexion As String) As Boolean
            pfx.IdPFX = csConexionBD.inserta(conexion, "INSERT INTO pfx (RfcCont, Ruta, Password) VALUES (@RfcCont, @Ruta, @Password)", pfx)
            Return pfx.IdPFX > 0
        End Function

        Public Function actualizaPFX(ByVal pfx As pfxBE, ByVal idPFX As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE pfx SET RfcCont=@r, Ruta=@ru, Password=@p WHERE IdPFX=@id",
                                        "@r", pfx.RfcCont, "@ru", pfx.Ruta, "@p", pfx.Password, "@id", idPFX) > 0
        End Function
    End Class
End Namespace
