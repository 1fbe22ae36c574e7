Imports Microsoft.VisualBasic.FileIO

Namespace UtileriasBuzon
    ''' <summary>
    ''' Reading of the CFDI 3.3 and stamp-verification layouts.
    ''' </summary>
    Partial Public Class csUtilsLayout
        ''' <summary>
        ''' The folio (field 4) and serie (field 3) of the last "01" record of a layout; the folio is ""
        ''' when it is not numeric or the file cannot be read.
        ''' </summary>
        Public Shared Function ObtenFolioLayout(ByVal ruta As String, ByRef serie As String) As String
            Dim folio As String = ""
            Try
                Using lector As New TextFieldParser(ruta)
                    lector.TextFieldType = FieldType.Delimited
                    lector.SetDelimiters("|")
                    While Not lector.EndOfData
                        Dim campos As String() = lector.ReadFields()
                        If campos(0) = "01" Then
                            folio = If(IsNumeric(campos(4)), campos(4), "")
                            serie = campos(3)
                        End If
                    End While
                End Using
                Return folio
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class
End Namespace
