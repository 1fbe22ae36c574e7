' Writes pipe-delimited text reports of stored invoices fetched through UtileriasBuzon.cfdDAL.
' generaReporte covers one calendar month for one taxpayer, writing cancelled records and then the
' rest as lines from formaRenglonReporte, including customs data. generaReporteOracle covers a
' date or folio range with lines from formaRenglonReporteOracle. Each text field passes through
' aplicaReglasA20, so values cannot add separators. Both report methods overwrite the file, set
' pError and throw again on failure, and return whether the file exists.
Imports System.IO
Imports System.Text

Public Class csUtilsReporteMensual
    ''' <summary>
    ''' Ban chooses the layout. False adds the file-name column and the "Cliente" suffix, and True
    ''' leaves both out. An invalid month or year makes the Date constructor throw, which sets
    ''' pError and throws again.
    ''' </summary>
    Public Function generaReporte(ByVal pRfcContr As String, ByVal pMes As Integer, _
                                  ByVal pAnio As Integer, ByRef pError As String, ByVal pRutaRpt As String, ByVal connStr As String, ByVal Ban As Boolean) As Boolean
        pError = ""
        Try
            Dim Bandera As Boolean = Ban
            If Not Directory.Exists(pRutaRpt) Then
                Directory.CreateDirectory(pRutaRpt)
            End If
            Dim ccFIni As Date = New Date(pAnio, pMes, 1, 0, 0, 0)
            ' The range covers whole days, so month 2 of a leap year ends on day 29 at 23:59:59.
            Dim ccFFin As Date = New Date(pAnio, pMes, Date.DaysInMonth(pAnio, pMes), 23, 59, 59)
            Dim cfRenglon As String
            Dim ccNomFile As String
            If Bandera = False Then
                ' pRutaRpt is joined without a separator, so it must end in one. For RFC "ABC" and
                ' month 3 the name is "1ABC03", then the year, then "Cliente.txt".
                ccNomFile = "1" & pRfcContr & String.Format("{0:MM}", ccFIni) & String.Format("{0:yyyy}", ccFIni) & "Cliente.txt"
            Else
                ccNomFile = "1" & pRfcContr & String.Format("{0:MM}", ccFIni) & String.Format("{0:yyyy}", ccFIni) & ".txt"
            End If
            Dim objCFDDAL As New UtileriasBuzon.cfdDAL
            ' False overwrites any existing file, and Encoding.UTF8 writes a byte-order mark
            ' first.
            Using sWriter As New StreamWriter(pRutaRpt & ccNomFile, False, Encoding.UTF8)

            'Se obtienen los Cancelados del Mes
            Dim dtCFD As DataTable = objCFDDAL.getCFDsForReport(pRfcContr, ccFIni, ccFFin, True, connStr)

            If dtCFD IsNot Nothing Then
                For Each ccRow As DataRow In dtCFD.Rows

                    ' Only versions 2.0 and 2.2 are written. Cancelled records get status "1" and
                    ' come before the rest, which get "0".
                    If ccRow("Version").ToString = "2.2" Or ccRow("Version").ToString = "2.0" Then
                        cfRenglon = formaRenglonReporte(ccRow, "1", connStr, Bandera)
                        sWriter.WriteLine(cfRenglon)
                    End If

                Next
            End If

            'Se obtienen los No Cancelados del Mes
            dtCFD = objCFDDAL.getCFDsForReport(pRfcContr, ccFIni, ccFFin, False, connStr)

            If dtCFD IsNot Nothing Then
                For Each ccRow As DataRow In dtCFD.Rows

                    If ccRow("Version").ToString = "2.0" Or ccRow("Version").ToString = "2.2" Then
                        cfRenglon = formaRenglonReporte(ccRow, "0", connStr, Bandera)
                        sWriter.WriteLine(cfRenglon)
                    End If

                Next
            End If


            sWriter.Close()
            End Using
            Return System.IO.File.Exists(pRutaRpt & ccNomFile)
        Catch ex As Exception
            pError = ex.Message
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' The line holds RfcCli, Serie, Folio, the file name when B is False, the approval year and
    ''' number joined without a separator, date, total, tax, pStatus and type. Customs numbers,
    ''' dates and names follow. Any exception returns an empty string.
    ''' </summary>
    Public Function formaRenglonReporte(ByVal row As DataRow, _
                                        ByVal pStatus As String, ByVal pConnStr As String, ByVal B As Boolean) As String
        Try
            Dim objCFDDAL As New UtileriasBuzon.cfdDAL
            Dim cfRenglon As String = ""
            Dim tipoIVA As String

            cfRenglon = "|"

            cfRenglon = cfRenglon & aplicaReglasA20(row("RfcCli").ToString) & "|"
            cfRenglon = cfRenglon & aplicaReglasA20(row("Serie").ToString) & "|"
            cfRenglon = cfRenglon & aplicaReglasA20(row("Folio").ToString) & "|"
            If B = False Then

                cfRenglon = cfRenglon & aplicaReglasA20(row("NombreArchivo").ToString) & "|"
            End If
            cfRenglon = cfRenglon & aplicaReglasA20(row("AnioAprob").ToString) & aplicaReglasA20(row("NoAprob").ToString) & "|"

            cfRenglon = cfRenglon & String.Format("{0:dd/MM/yyyy HH:mm:ss}", row("Fecha")) & "|"
            ' Amounts use two decimals, so a Total of 1234.5 becomes "1234.50".
            cfRenglon = cfRenglon & String.Format("{0:0.00}", row("Total")) & "|"
            
            tipoIVA = row("tipoIVA").ToString
            ' Types 1 and 2 write the tax amount; type 3 and any other value write an empty
            ' field.
            If tipoIVA = "1" OrElse tipoIVA = "2" Then
                cfRenglon = cfRenglon & String.Format("{0:0.00}", row("Impuesto")) & "|"
            Else
                cfRenglon = cfRenglon & "|"
            End If
            cfRenglon = cfRenglon & pStatus & "|"

            cfRenglon = cfRenglon & aplicaReglasA20(row("tipoDeComprobante").ToString) & "|"

            Dim ccElemAduanera As String
            Dim ccElemFechaAduan As String
            Dim ccElemNumDocAduan As String
            ' CInt throws on a non-numeric id, and the whole line then becomes an empty string.
            Dim dtAduan As DataTable = objCFDDAL.getInfoAduaneraByCFD(CInt(row("IdCFDFacturas")), pConnStr)
            ccElemAduanera = ""
            ccElemNumDocAduan = ""
            ccElemFechaAduan = ""
            If Not dtAduan Is Nothing Then
                For Each ccRowAduan As DataRow In dtAduan.Rows
                    ' A customs row is used only when its number and name are both non-blank. Each
                    ' value is followed by a comma, so names A and B give "A,B," until TrimEnd.
                    If Not (ccRowAduan("Numero").ToString.Trim = "") And Not (ccRowAduan("Nombre").ToString.Trim = "") Then
                        ccElemAduanera = ccElemAduanera & aplicaReglasA20(ccRowAduan("Nombre").ToString) & ","
                        ccElemFechaAduan = ccElemFechaAduan & String.Format("{0:dd/MM/yyyy}", ccRowAduan("Fecha")) & ","
                        ccElemNumDocAduan = ccElemNumDocAduan & aplicaReglasA20(ccRowAduan("Numero").ToString) & ","
                    End If
                Next

                ' The cuts at 600, 350 and 300 characters may split an entry. TrimEnd then removes
                ' any commas left at the end.
                If ccElemAduanera.Length > 600 Then ccElemAduanera = ccElemAduanera.Substring(0, 600)
                If ccElemFechaAduan.Length > 350 Then ccElemFechaAduan = ccElemFechaAduan.Substring(0, 350)
                If ccElemNumDocAduan.Length > 300 Then ccElemNumDocAduan = ccElemNumDocAduan.Substring(0, 300)

            End If
            cfRenglon = cfRenglon & ccElemNumDocAduan.TrimEnd(","c) & "|"

            cfRenglon = cfRenglon & ccElemFechaAduan.TrimEnd(","c) & "|"

            cfRenglon = cfRenglon & ccElemAduanera.TrimEnd(","c) & "|"

            Return cfRenglon

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Replacing pipes before trimming means no field can add a separator, so " a|b " becomes
    ''' "a/b". A Nothing argument throws.
    ''' </summary>
    Public Function aplicaReglasA20(ByVal pCampo As String) As String
        pCampo = pCampo.Replace("|", "/")
        pCampo = pCampo.Trim
        Return pCampo
    End Function

    ''' <summary>
    ''' Ban False selects whole days from fechaDesde to fechaHasta, and Ban True selects by folio
    ''' strings, naming the file e.g. Folio_100_200_RptOracle.txt. Lines that format to an empty
    ''' string are skipped.
    ''' </summary>
    Public Function generaReporteOracle(ByVal fechaDesde As Date, ByVal fechaHasta As Date, ByVal folioDesde As String, ByVal folioHasta As String, ByRef pError As String, ByVal pRutaRpt As String, ByVal connStr As String, ByVal Ban As Boolean) As Boolean
        pError = ""
        Try
            'Ban = false => Reporte por fechas
            'Ban = true => Reporte por Folio
            Dim bandera As Boolean = Ban
            If Not Directory.Exists(pRutaRpt) Then
                Directory.CreateDirectory(pRutaRpt)
            End If
            Dim objCFDDAL As New UtileriasBuzon.cfdDAL
            Dim cfRenglon As String
            Dim ccNomFile As String
            Dim dtCFD As DataTable
            Dim ccFIni As Date
            Dim ccFFin As Date
            If bandera = False Then
                ccFIni = New Date(fechaDesde.Year, fechaDesde.Month, fechaDesde.Day, 0, 0, 0)
                ccFFin = New Date(fechaHasta.Year, fechaHasta.Month, fechaHasta.Day, 23, 59, 59)

                ccNomFile = "Fecha_" & String.Format("{0:ddMMyyyy}", fechaDesde) & "_" & String.Format("{0:ddMMyyyy}", fechaHasta) & "_RptOracle.txt"

                dtCFD = objCFDDAL.getCFDsForReportOracle(ccFIni, ccFFin, connStr)
            Else
                ccNomFile = "Folio_" & folioDesde & "_" & folioHasta & "_RptOracle.txt"

                dtCFD = objCFDDAL.getCFDsForReportOracleFolio(folioDesde, folioHasta, connStr)
            End If
            Dim sWriter As New StreamWriter(pRutaRpt & ccNomFile, False, Encoding.UTF8)

            If dtCFD IsNot Nothing Then
                For Each ccRow As DataRow In dtCFD.Rows
                    cfRenglon = formaRenglonReporteOracle(ccRow)
                    If Not cfRenglon = "" Then
                        sWriter.WriteLine(cfRenglon)
                    End If
                    
                Next
            End If

            sWriter.Close()
            Return System.IO.File.Exists(pRutaRpt & ccNomFile)
        Catch ex As Exception
            pError = ex.Message
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Descripcion must split on "/" into exactly two parts. The second part is cut at its first
    ''' "...", so "X1/Nombre...resto" gives voucher X1 and customer Nombre. The line is
    ''' |Folio|voucher|customer|Cliente column|, and any other shape returns an empty string.
    ''' </summary>
    Public Function formaRenglonReporteOracle(ByVal row As DataRow) As String
        Try
            Dim objCFDDAL As New UtileriasBuzon.cfdDAL
            'Modificacion - Se obtiene el primer Grupo y se dividen por el caracter de separador: /
            Dim grupos() As String
            Dim comprobante As String
            Dim cfRenglon As String = ""
            comprobante = ""
            Dim Cliente As String = ""
            grupos = Split(row("Descripcion").ToString, "/")
            If grupos.Length = 2 Then
                comprobante = grupos(0).ToString
                Dim s As String
                Dim t As Integer = grupos(1).ToString.IndexOf("...")
                ' Without "...", IndexOf returns -1, Substring throws and the catch returns an
                ' empty string.
                s = grupos(1).ToString.Substring(0, grupos(1).ToString.IndexOf("..."))
                Cliente = s.ToString
            Else
                cfRenglon = ""
            End If

            ' An empty part, as from "/Nombre..." or "X1/...", also leaves the line empty.
            If Not comprobante = "" And Not Cliente = "" Then
                cfRenglon = "|"

                cfRenglon = cfRenglon & aplicaReglasA20(row("Folio").ToString) & "|"
                cfRenglon = cfRenglon & aplicaReglasA20(comprobante) & "|"
                cfRenglon = cfRenglon & aplicaReglasA20(Cliente) & "|"
                cfRenglon = cfRenglon & aplicaReglasA20(row("Cliente").ToString) & "|"

            End If
            Return cfRenglon
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
