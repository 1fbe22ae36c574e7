Imports System.IO
Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Tells which kind of layout a file is. The first line of every layout is its header record
    ''' "01", and the header's third field (index 2) states the kind: 3.2, 3.3, R (retention), 1.0
    ''' (cancellation), RC (retention cancellation), CANC_FE (2018 cancellation request), CANC_FE_VR
    ''' (2018 verification of answers) or VER_TIMB (stamp verification).
    ''' </summary>
    Public Class csUtilsVersion
        Private Shared ReadOnly tipos As String() = {"3.2", "3.3", "1.0", "CANC_FE", "CANC_FE_VR", "R", "RC", "VER_TIMB"}

        ''' <summary>
        ''' The kind of the layout, or "" when the file is empty, unreadable or states no known kind.
        ''' </summary>
        Public Function sacaVersion(ByVal ruta As String) As String
            Try
                Dim encabezado As String = File.ReadLines(ruta).FirstOrDefault()
                If encabezado Is Nothing Then Return ""
                Dim campos As String() = encabezado.Split("|"c)
                If campos.Length < 3 OrElse campos(0).Trim() <> "01" Then Return ""
                Dim tipo As String = campos(2).Trim().ToUpper()
                Return If(tipos.Contains(tipo), tipo, "")
            Catch ex As Exception
                Return ""
            End Try
        End Function

    End Class
End Namespace
