Namespace UtileriasBuzon
    ''' <summary>
    ''' Queries on the Access history databases (ODBC).
    ''' </summary>
    Public Class ConsultasOdbc
        Public Function esCFDRegistrado(ByVal tipo As csUtilsCFDxml.tipoCFD, ByVal rfc As String, ByVal serie As String, ByVal folio As Long, ByVal conexionOdbc As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
