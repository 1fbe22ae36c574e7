' Orders records by Rfc, then Serie, then Folio, each ascending, for generic list sorting.
Imports System.IO.FileSystemInfo

Public Class comparaRfcSerFolAsc
    Implements IComparer(Of UtileriasBuzon.ordenarBE)

    Public Function Compare(x As UtileriasBuzon.ordenarBE, y As UtileriasBuzon.ordenarBE) As Integer Implements System.Collections.Generic.IComparer(Of UtileriasBuzon.ordenarBE).Compare
        ' A later key is checked only when all earlier keys are equal, and records equal on all
        ' three keys return 0.
        If x.Rfc > y.Rfc Then Return 1
        If x.Rfc < y.Rfc Then Return -1
        If x.Serie > y.Serie Then Return 1
        If x.Serie < y.Serie Then Return -1
        If x.Folio > y.Folio Then Return 1
        If x.Folio < y.Folio Then Return -1
        Return 0
    End Function
End Class
