''' <summary>
''' Wraps a single DateTime exposed through Fecha, and separately supplies a non-generic IComparer
''' for sorting file-system entries. That comparer casts both arguments to FileSystemInfo and
''' compares their LastWriteTime with the arguments swapped, so the most recently written entry
''' sorts first. The stored date plays no part in the comparison.
''' </summary>
Public Class comparaFecha

    Private mfecha As DateTime

    Public Sub New(ByVal Fecha As DateTime)
        MyBase.New()
        mfecha = Fecha
    End Sub

    Public Property Fecha() As DateTime
        Get
            Return mfecha
        End Get
        Set(ByVal Value As DateTime)
            mfecha = Value
        End Set
    End Property

    Public Shared Function sortFechaAscending() As IComparer
        Return CType(New sortFechaAscendingHelper, IComparer)
    End Function

    Private Class sortFechaAscendingHelper
        Implements IComparer

        Public Function Compare(ByVal f1 As Object, ByVal f2 As Object) As Integer _
           Implements IComparer.Compare
            Dim value1 As System.IO.FileSystemInfo = _
               CType(f1, System.IO.FileSystemInfo)
            Dim value2 As System.IO.FileSystemInfo = _
               CType(f2, System.IO.FileSystemInfo)
            Return DateTime.Compare(value2.LastWriteTime, value1.LastWriteTime)
        End Function
    End Class
End Class
