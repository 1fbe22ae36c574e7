Namespace UtileriasBuzon
    ''' <summary>Regímenes fiscales (tabla regimen).</summary>
    Public Class regimenDAL
        ''' <summary>
        ''' All regimes ordered by key; the list is empty when the table has none.
        ''' </summary>
        Public Function getRegimen(ByVal conexion As String) As List(Of regimenBE)
            Return csConexionBD.lista(Of regimenBE)(conexion, "SELECT * FROM regimen ORDER BY IdRegimen")
        End Function

        ''' <summary>
        ''' Nothing when no regime has that key.
        ''' </summary>
        Public Function getRegimenById(ByVal idRegimen As Integer, ByVal conexion As String) As regimenBE
            Return csConexionBD.uno(Of regimenBE)(conexion, "SELECT * FROM regimen WHERE IdRegimen=@id", "@id", idRegimen)
        End Function

        ''' <summary>
        ''' Only the name is sent, so the key comes from the table, and success means inserta
        ''' returned a positive generated key.
        ''' </summary>
        Public Function InsertaRegimen(ByVal conexion As String, ByVal regimen As String) As Boolean
            Return csConexionBD.inserta(conexion, "INSERT INTO regimen (Regimen) VALUES (@r)", "@r", regimen) > 0
        End Function
    End Class
End Namespace
