' Orders records by Rfc, then Serie, then Folio, each descending, for generic list sorting.
Imports System.IO.FileSystemInfo

Public Class comparaRfcSerFolDesc
    Implements IComparer(Of UtileriasBuzon.ordenarBE)

    Public Function Compare(x As UtileriasBuzon.ordenarBE, y As UtileriasBuzon.ordenarBE) As Integer Implements System.Collections.Generic.IComparer(Of UtileriasBuzon.ordenarBE).Compare
        ' Comparing y against x reverses every key, so Folio 5 sorts before Folio 3 when Rfc and
        ' Serie match.
        If y.Rfc > x.Rfc Then Return 1
        If y.Rfc < x.Rfc Then Return -1
        If y.Serie > x.Serie Then Return 1
        If y.Serie < x.Serie Then Return -1
        If y.Folio > x.Folio Then Return 1
        If y.Folio < x.Folio Then Return -1
        Return 0
    End Function
End Class
