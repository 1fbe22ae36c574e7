' Reads a pipe-delimited cancellation layout and returns the folio of its first qualifying 02
' record, filling Serie and UUID through ByRef. When that record's UUID field is blank, the UUID
' is looked up in the database by serie and folio.
Imports servConnBralador.csUtilsServicio

Public Class csUtilsLayoutCancelacion
    ''' <summary>
    ''' Obtiene el folio del registro 02 de un archivo de Layout de Cancelación
    ''' </summary>
    ''' <param name="rutaLayout"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function ObtenFolioLayoutCancelacion(ByVal rutaLayout As String, ByRef Serie As String, ByRef UUID As String) As String
        Dim strFolio As String = ""
        Dim field As Short = 0

        Try
            Using objReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(rutaLayout, System.Text.Encoding.UTF8)
                Dim currentRow As String()
                objReader.TextFieldType = FileIO.FieldType.Delimited
                objReader.SetDelimiters("|")

                'Parse each line of the file until all lines have been read
                Do While objReader.EndOfData = False
                    field += 1
                    currentRow = objReader.ReadFields()

                    ' The first line is never examined; a 02 record counts only with 4 or 7
                    ' fields, e.g. 02|A|123| yields Serie A, folio 123 and a blank UUID.
                    If (field <> 1) Then
                        If ((currentRow.Length = 4) Or (currentRow.Length = 7)) And (currentRow(0) = "02") Then
                            Serie = currentRow(1)
                            strFolio = currentRow(2).Trim
                            If currentRow(3).Trim = "" Then
                                Dim timbreDal As New UtileriasBuzon.timbreDAL
                                UUID = timbreDal.GetUUIDsFromSerieAndFolio(Serie, strFolio, "A", conexionBD)
                            Else
                                UUID = currentRow(3).Trim
                            End If

                            Exit Do
                        End If
                    End If
                Loop
            End Using

            ObtenFolioLayoutCancelacion = strFolio
        Catch ex As Exception
            ' Returns "" on any error, as it does when no record qualifies; Serie and UUID keep
            ' whatever was assigned before the failure.
            ObtenFolioLayoutCancelacion = ""
        End Try
    End Function
End Class
