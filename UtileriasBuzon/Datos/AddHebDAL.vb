Namespace UtileriasBuzon
    ''' <summary>Entrega de la addenda HEB (AMC71) por RFC (tabla addheb).</summary>
    Public Class AddHebDAL
        ''' <summary>
        ''' One string feeds both the insert and the update, so the two statements always set the
        ''' same columns, including Usuario, Password and UrlProd. Id is excluded and keeps its
        ''' value on update. The @ names must match what the addHebBE passed provides.
        ''' </summary>
        Private Const campos As String = "Rfc=@Rfc, RutaAcuse=@RutaAcuse, EntregaAuto=@EntregaAuto, EntregaProductivo=@EntregaProductivo, Usuario=@Usuario, Password=@Password, UrlProd=@UrlProd"

        Public Function getListaConfigHeb(ByVal conexion As String) As List(Of addHebBE)
            ' Every configuration, ordered by Id.
            Return csConexionBD.lista(Of addHebBE)(conexion, "SELECT * FROM addheb ORDER BY Id")
        End Function

        Public Function getConfigHebByRFC(ByVal rfc As String, ByVal conexion As String) As addHebBE
            ' Several rows for one RFC resolve to the lowest Id.
            Return csConexionBD.uno(Of addHebBE)(conexion, "SELECT * FROM addheb WHERE Rfc=@r ORDER BY Id LIMIT 1", "@r", rfc)
        End Function

        Public Function registraHeb(ByVal heb As addHebBE, ByVal conexion As String) As Boolean
            ' heb.Id receives the key from the insert, and the method reports success only for a
            ' positive key.
            heb.Id = csConexionBD.inserta(conexion, "INSERT INTO addheb SET " & campos, heb)
            Return heb.Id > 0
        End Function

        Public Function modificaHeb(ByVal heb As addHebBE, ByVal conexion As String) As Boolean
            ' Matches the row by heb.Id and returns False when no row was affected.
            Return csConexionBD.ejecuta(conexion, "UPDATE addheb SET " & campos & " WHERE Id=@Id", heb) > 0
        End Function
    End Class
End Namespace
