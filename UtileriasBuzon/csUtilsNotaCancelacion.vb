Imports System.Text

Namespace UtileriasBuzon
    ''' <summary>
    ''' Layouts de cancelación "1.0" (CFDI) y "RC" (retenciones), ver el README:
    ''' 01|RFC emisor|1.0 o RC|U (por UUID) o S (por serie y folio)
    ''' 02|Serie|Folio|UUID   (uno o más)
    ''' </summary>
    Public Class csUtilsNotaCancelacion

        ''' <summary>Los registros del layout (campos separados por "|"), sin los renglones vacíos.</summary>
        Friend Shared Function leeRegistros(ByVal ruta As String) As List(Of String())
            ' Records are kept in file order. A file with only blank lines gives an empty list,
            ' which the validator rejects as a bad header.
            Dim registros As New List(Of String())
            Using lector As New Microsoft.VisualBasic.FileIO.TextFieldParser(ruta, Encoding.UTF8)
                lector.TextFieldType = FileIO.FieldType.Delimited
                lector.SetDelimiters("|")
                Do While Not lector.EndOfData
                    Dim campos() As String = lector.ReadFields()
                    ' A row counts as blank when its fields, joined and trimmed, give "" (for
                    ' example "| |"). Such rows are dropped, so later record numbers count only
                    ' non-blank rows.
                    If campos IsNot Nothing AndAlso String.Join("", campos).Trim <> "" Then
                        ' Trimming each field here lets the validator compare codes such as "01"
                        ' and "02" exactly.
                        registros.Add(campos.Select(Function(c) c.Trim).ToArray)
                    End If
                Loop
            End Using
            Return registros
        End Function

        ''' <summary>El layout leído, o Nothing con la razón en codError; rfc trae el RFC del encabezado aunque el layout no sea válido.</summary>
        Public Shared Function EsLayoutCancelacionValido(ByVal ruta As String, ByRef codError As String, ByRef rfc As String) As CancelacionBE
            Dim cancelacion As New CancelacionBE
            Try
                Dim registros As List(Of String()) = leeRegistros(ruta)
                ' Rejects an empty layout, a first record other than 01, or a header with fewer
                ' than four fields. In these cases the rfc out-parameter is not touched.
                If registros.Count = 0 OrElse registros(0)(0) <> "01" OrElse registros(0).Length < 4 Then
                    codError = "El primer registro debe ser 01|RFC|versión|búsqueda (U o S)"
                    Return Nothing
                End If
                ' The RFC is upper-cased and returned before the empty check, so the caller gets
                ' it even when the layout is rejected later.
                cancelacion.Rfc = registros(0)(1).ToUpper
                rfc = cancelacion.Rfc
                ' Only "U" selects the UUID rules. Any other search value is checked as a
                ' serie/folio search.
                cancelacion.Busqueda = registros(0)(3).ToUpper
                If cancelacion.Rfc = "" Then
                    codError = "No se indicó el RFC emisor"
                    Return Nothing
                End If
                For i As Integer = 1 To registros.Count - 1
                    Dim r() As String = registros(i)
                    ' i + 1 is the 1-based position among non-blank records, so i = 1 is reported
                    ' as "Registro 2".
                    If r(0) <> "02" OrElse r.Length <> 4 Then
                        codError = String.Format("Registro {0}: se espera 02|Serie|Folio|UUID", i + 1)
                        Return Nothing
                    End If
                    If cancelacion.Busqueda = "U" AndAlso r(3) = "" Then
                        codError = String.Format("Registro {0}: falta el UUID", i + 1)
                        Return Nothing
                    End If
                    ' For a serie/folio search, the folio must be non-empty and pass IsNumeric.
                    ' The UUID may then be empty.
                    If cancelacion.Busqueda <> "U" AndAlso (r(2) = "" OrElse Not IsNumeric(r(2))) Then
                        codError = String.Format("Registro {0}: el folio '{1}' no es válido", i + 1, r(2))
                        Return Nothing
                    End If
                    ' Serie and Folio are stored as read; only the UUID is upper-cased.
                    cancelacion.CancelacionDetalle.Add(New csCancelacionDetalle With {.Serie = r(1), .Folio = r(2), .UUID = r(3).ToUpper})
                Next
                If cancelacion.CancelacionDetalle.Count = 0 Then
                    codError = "El layout no trae comprobantes a cancelar (registros 02)"
                    Return Nothing
                End If
                Return cancelacion
            Catch ex As Exception
                codError = ex.Message
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
