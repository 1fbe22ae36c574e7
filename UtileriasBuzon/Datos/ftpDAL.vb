Namespace UtileriasBuzon
    ''' <summary>Envío por FTP / buró EDI por RFC y addenda (tabla ftp). La contraseña va cifrada.</summary>
    Public Class ftpDAL
        ''' <summary>
        ''' Every row of ftp, grouped by RFC and then by addenda key; the list is empty, never
        ''' Nothing, when the table has no rows.
        ''' </summary>
        Public Function getFTP(ByVal conexion As String) As List(Of ftpBE)
            Return csConexionBD.lista(Of ftpBE)(conexion, "SELECT * FROM ftp ORDER BY RfcCont, ADDENDA")
        End Function

        ''' <summary>
        ''' Both RFC and addenda must match; if several rows match, only the first one the server
        ''' returns is mapped, and Nothing means no match.
        ''' </summary>
        Public Function getFTPByRFC(ByVal rfc As String, ByVal cveAddenda As String, ByVal conexion As String) As ftpBE
            Return csConexionBD.uno(Of ftpBE)(conexion, "SELECT * FROM ftp WHERE RfcCont=@r AND ADDENDA=@a", "@r", rfc, "@a", cveAddenda)
        End Function

        Public Function esFtpRegistrado(ByVal rfc As String, ByVal addenda As String, ByVal conexion As String) As Boolean
            Return getFTPByRFC(rfc, addenda, conexion) IsNot Nothing
        End Function

        Public Function registraFtp(ByVal ftp As ftpBE, ByVal conexion As String) As Boolean
            ftp.IdFTP = csConexionBD.inserta(conexion, "INSERT INTO ftp (RfcCont, Usuario, Contrasena, URL, UsoME, ADDENDA, BURO) VALUES (@RfcCont, @Usuario, @Contrasena, @URL, @UsoME, @ADDENDA, @BURO)", ftp)
            Return ftp.IdFTP > 0
        End Function

        ''' <summary>
        ''' The row is chosen by the entity's own IdFTP, and False means no row was reported as
        ''' affected.
        ''' </summary>
        Public Function modificaFtp(ByVal ftp As ftpBE, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE ftp SET RfcCont=@RfcCont, Usuario=@Usuario, Contrasena=@Contrasena, URL=@URL, UsoME=@UsoME, ADDENDA=@ADDENDA, BURO=@BURO WHERE IdFTP=@IdFTP", ftp) > 0
        End Function
    End Class
End Namespace
