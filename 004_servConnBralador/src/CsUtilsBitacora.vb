Imports UtileriasBuzon


''' <summary>
''' Writes log records per series and folio, and inserts placeholder records for folios skipped
''' since the last recorded one.
''' </summary>
Public Class csUtilsBitacora

    ''' <summary>
    ''' Inserts a "No recibido" or "Folio Faltante" record for each folio after the value that
    ''' getTopBitacora returns for the series, up to but excluding the given folio. Errors are
    ''' rethrown with only the message kept.
    ''' </summary>
    Public Shared Sub obtenerFoliosFaltantes(ByVal folio As Integer, ByVal serie As String)
        Try
            Dim objDalBitacora As New bitacoraDAL
            Dim conector As Integer = 0
            Dim mForlFact As Integer
            Dim FolBitacora As Integer = objDalBitacora.getTopBitacora(conexionBD, serie)
            mForlFact = folio
            Dim listaFoliosFaltantes As New List(Of String)

            conector = FolBitacora + 1
            If Not FolBitacora = mForlFact + 1 Then
                ' conector always equals fila, so only the given folio itself is excluded. With a
                ' top value of 10 and a folio of 14, this adds 11, 12 and 13. When the top value
                ' is at or above the folio, the loop does not run.
                For fila As Integer = FolBitacora + 1 To mForlFact
                    If Not mForlFact = conector Then
                        listaFoliosFaltantes.Add(fila.ToString)
                    End If
                    conector = conector + 1
                Next
            End If

            If listaFoliosFaltantes.Count > 0 Then
                For Each itemFol As String In listaFoliosFaltantes
                    Dim objbitacoraBE As New bitacoraBE
                    objbitacoraBE.Serie = serie
                    objbitacoraBE.Folio = itemFol
                    objbitacoraBE.Fecha = Date.Now
                    objbitacoraBE.Estado = "No recibido"
                    objbitacoraBE.Mensaje = "Folio Faltante"
                    objDalBitacora.registraBitacora(objbitacoraBE, conexionBD)
                Next itemFol
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al verificar folios faltantes: " & vbNewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the document by Id and fills folio gaps first, but only when the log already has any
    ''' record. It then records a status of "Pendiente" for "P" and "Invalido" for any other value.
    ''' </summary>
    Public Shared Sub AlmacenaBitacoraWS(ByVal Id As Integer, ByVal mensaje As String, ByVal status As String)
        Dim dalBit As New bitacoraDAL
        Dim beBit As New bitacoraBE
        Dim dalCfd As New cfdDAL
        Dim beCfd As New cfdBE
        Try
            beCfd = dalCfd.getCfdByIdCFDFacturas(Id, conexionBD)
            If dalBit.ExisteRegistroBit(conexionBD) Then
                ' A non-numeric folio makes Convert.ToInt32 throw. That error is rewrapped below,
                ' and the current record is not written.
                obtenerFoliosFaltantes(Convert.ToInt32(beCfd.Folio), beCfd.Serie)
            End If
            beBit.Serie = beCfd.Serie
            beBit.Folio = beCfd.Folio.ToString
            beBit.Fecha = Date.Now
            If status = "P" Then
                status = "Pendiente"
            Else
                status = "Invalido"
            End If
            beBit.Estado = status
            beBit.Mensaje = mensaje
            ' A False result from registraBitacora is only logged. Exceptions, by contrast, are
            ' rethrown with a prefixed message and lose the original stack.
            If Not dalBit.registraBitacora(beBit, conexionBD) Then
                clsConnBralador.writeLog("No se pudo registrar en la Bitacora " & beCfd.Serie & "," & beCfd.Folio.ToString)
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as AlmacenaBitacoraWS for a successful stamp: gaps are filled when the log is
    ''' non-empty, then a "Timbrado" record is inserted for the given series and folio.
    ''' </summary>
    Public Shared Sub AlmacenaBitacoraTim(ByVal Folio As String, ByVal Serie As String)
        Dim dalBit As New bitacoraDAL
        Dim beBit As New bitacoraBE
        Try
            If dalBit.ExisteRegistroBit(conexionBD) Then
                obtenerFoliosFaltantes(Convert.ToInt32(Folio), Serie)
            End If
            beBit.Serie = Serie
            beBit.Folio = Folio
            beBit.Fecha = Date.Now
            beBit.Estado = "Timbrado"
            beBit.Mensaje = "Timbrado Exitoso"
            If Not dalBit.registraBitacora(beBit, conexionBD) Then
                clsConnBralador.writeLog("No se pudo registrar en la Bitacora " & Serie & "," & Folio)
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try


    End Sub
End Class
