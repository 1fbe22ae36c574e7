Namespace UtileriasBuzon
    ''' <summary>Entrega de la addenda Soriana Reverse por RFC (tabla addsr).</summary>
    Public Class AddSRDAL
        ''' <summary>
        ''' Shared by registraSR and modificaSR; this table has only the four delivery columns. Id
        ''' stays out, so an update cannot change it. The @ names have to match what the AddSRBE
        ''' passed provides.
        ''' </summary>
        Private Const campos As String = "Rfc=@Rfc, RutaAcuse=@RutaAcuse, EntregaAuto=@EntregaAuto, EntregaProductivo=@EntregaProductivo"

        Public Function getSR(ByVal conexion As String) As List(Of AddSRBE)
            ' All rows in Id order.
            Return csConexionBD.lista(Of AddSRBE)(conexion, "SELECT * FROM addsr ORDER BY Id")
        End Function

        Public Function getSRByRFC(ByVal rfc As String, ByVal conexion As String) As AddSRBE
            ' LIMIT 1 after ORDER BY Id keeps the lowest-Id row when an RFC is repeated.
            Return csConexionBD.uno(Of AddSRBE)(conexion, "SELECT * FROM addsr WHERE Rfc=@r ORDER BY Id LIMIT 1", "@r", rfc)
        End Function

        Public Function registraSR(ByVal sr As AddSRBE, ByVal conexion As String) As Boolean
            ' The generated key is stored back in sr.Id; a value above zero is success.
            sr.Id = csConexionBD.inserta(conexion, "INSERT INTO addsr SET " & campos, sr)
            Return sr.Id > 0
        End Function

        Public Function modificaSR(ByVal sr As AddSRBE, ByVal conexion As String) As Boolean
            ' Updates by sr.Id; zero affected rows gives False.
            Return csConexionBD.ejecuta(conexion, "UPDATE addsr SET " & campos & " WHERE Id=@Id", sr) > 0
        End Function
    End Class
End Namespace
