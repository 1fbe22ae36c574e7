Namespace UtileriasBuzon
    ''' <summary>Entrega de la addenda Diconsa por RFC (tabla adddico).</summary>
    Public Class AddDicoDAL
        ''' <summary>
        ''' campos serves both the INSERT ... SET and the UPDATE, so a column added here reaches
        ''' both statements. Id is not in it, so an update never rewrites the key. Each @ name must
        ''' be supplied by the entity passed to csConexionBD.
        ''' </summary>
        Private Const campos As String = "Rfc=@Rfc, RutaAcuse=@RutaAcuse, EntregaAuto=@EntregaAuto, EntregaProductivo=@EntregaProductivo, Proveedor=@Proveedor, Mail=@Mail"

        Public Function getDico(ByVal conexion As String) As List(Of addDicoBE)
            ' Returns every row, in Id order.
            Return csConexionBD.lista(Of addDicoBE)(conexion, "SELECT * FROM adddico ORDER BY Id")
        End Function

        Public Function getDicoByRFC(ByVal rfc As String, ByVal conexion As String) As addDicoBE
            ' If an RFC has several rows, ORDER BY Id LIMIT 1 picks the one with the lowest Id.
            Return csConexionBD.uno(Of addDicoBE)(conexion, "SELECT * FROM adddico WHERE Rfc=@r ORDER BY Id LIMIT 1", "@r", rfc)
        End Function

        Public Function registraDico(ByVal dico As addDicoBE, ByVal conexion As String) As Boolean
            ' The key returned by the insert is written back into dico.Id; a positive key counts
            ' as success.
            dico.Id = csConexionBD.inserta(conexion, "INSERT INTO adddico SET " & campos, dico)
            Return dico.Id > 0
        End Function

        Public Function modificaDico(ByVal dico As addDicoBE, ByVal conexion As String) As Boolean
            ' Success means at least one affected row; an Id with no row returns False.
            Return csConexionBD.ejecuta(conexion, "UPDATE adddico SET " & campos & " WHERE Id=@Id", dico) > 0
        End Function
    End Class
End Namespace
