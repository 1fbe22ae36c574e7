Imports System.IO
Imports System.IO.FileSystemInfo

Public Class comparaNombre

    ''' <summary>
    ''' Each call builds a new comparer that orders FileSystemInfo entries by Name alone, so the
    ''' folder path and file type play no part.
    ''' </summary>
    Public Shared Function sortNameAscending() As IComparer
        Return CType(New sortNameAscendingHelper, IComparer)
    End Function

    Private Class sortNameAscendingHelper
        Implements IComparer

        ''' <summary>
        ''' Returns a negative, zero or positive value; for example, "a.txt" against "b.txt" gives a
        ''' negative value, and equal names in different folders give zero.
        ''' </summary>
        Public Function Compare(ByVal f1 As Object, ByVal f2 As Object) As Integer _
           Implements IComparer.Compare
            Dim value1 As System.IO.FileSystemInfo = _
               CType(f1, System.IO.FileSystemInfo)
            Dim value2 As System.IO.FileSystemInfo = _
               CType(f2, System.IO.FileSystemInfo)
            ' String.CompareTo is culture-sensitive. Items must be FileSystemInfo or the cast
            ' throws.
            Return value1.Name.CompareTo(value2.Name)
        End Function
    End Class
End Class
