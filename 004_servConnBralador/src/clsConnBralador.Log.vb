Imports connBralador.ConexionSql
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.IO
Imports Sat.Cfdi.Negocio
Imports UtileriasBuzon.UtileriasWin

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase


    Public Shared Sub writeLog(ByVal strMsg As String)
        ' Every exception is swallowed so a failed log write never stops the caller, and the
        ' message is then lost without a trace.
        Try
            ' There is one file per day, named log plus yyyyMMdd plus .txt in the Logs folder,
            ' opened for appending. The Logs folder is created when missing.
            Directory.CreateDirectory(ApplicationPath() & "\Logs")
            Using sw As StreamWriter = New StreamWriter(ApplicationPath() & "\Logs\log" & String.Format("{0:yyyyMMdd}", DateTime.Now) & ".txt", True)
                ' The clock is read again here, so a write that crosses midnight can put the next
                ' day's time into the previous day's file.
                sw.WriteLine(DateTime.Now & " - " & strMsg)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ' funcion para realizar validaciones de conectividad
    Public Function verificaConexion(ByVal mensajeWebService As String) As Boolean
        ' Codes are matched as substrings anywhere in the message, so a longer number such as 2150
        ' also matches 150. Any match is a final validation error. This test runs before the
        ' connection text and 506 are checked, so a message holding both kinds still counts as
        ' final. Because Or does not short-circuit, every test and both helper calls always run. A
        ' Nothing message throws instead of returning.
        If (mensajeWebService.Contains("301") Or mensajeWebService.Contains("302") Or mensajeWebService.Contains("303") Or mensajeWebService.Contains("304") Or mensajeWebService.Contains("305") Or mensajeWebService.Contains("306") Or mensajeWebService.Contains("308") Or mensajeWebService.Contains("180") Or mensajeWebService.Contains("181") Or mensajeWebService.Contains("182") Or mensajeWebService.Contains("183") Or mensajeWebService.Contains("184") Or mensajeWebService.Contains("185") Or mensajeWebService.Contains("186") Or mensajeWebService.Contains("187") Or mensajeWebService.Contains("140") Or mensajeWebService.Contains("141") Or mensajeWebService.Contains("142") Or mensajeWebService.Contains("143") Or mensajeWebService.Contains("144") Or mensajeWebService.Contains("145") Or mensajeWebService.Contains("146") Or mensajeWebService.Contains("147") Or mensajeWebService.Contains("148") Or mensajeWebService.Contains("149") Or mensajeWebService.Contains("150") Or mensajeWebService.Contains("151") Or mensajeWebService.Contains("152") Or mensajeWebService.Contains("153") Or mensajeWebService.Contains("154") Or mensajeWebService.Contains("155") Or mensajeWebService.Contains("156") Or mensajeWebService.Contains("157") Or mensajeWebService.Contains("158") Or mensajeWebService.Contains("159") Or mensajeWebService.Contains("160") Or mensajeWebService.Contains("161") Or mensajeWebService.Contains("162") Or mensajeWebService.Contains("163") Or mensajeWebService.Contains("164") Or mensajeWebService.Contains("165") Or mensajeWebService.Contains("166") Or mensajeWebService.Contains("167") Or mensajeWebService.Contains("168") Or mensajeWebService.Contains("169") Or mensajeWebService.Contains("170") Or mensajeWebService.Contains("171") Or mensajeWebService.Contains("172") Or mensajeWebService.Contains("173") Or mensajeWebService.Contains("174") Or mensajeWebService.Contains("175") Or mensajeWebService.Contains("176") Or mensajeWebService.Contains("177") Or mensajeWebService.Contains("178") Or mensajeWebService.Contains("179") Or mensajeWebService.Contains("180") Or mensajeWebService.Contains("181") Or mensajeWebService.Contains("182") Or mensajeWebService.Contains("183") Or mensajeWebService.Contains("184") Or mensajeWebService.Contains("185") Or mensajeWebService.Contains("186") Or mensajeWebService.Contains("187") Or mensajeWebService.Contains("188") Or mensajeWebService.Contains("189") Or mensajeWebService.Contains("190") Or mensajeWebService.Contains("191") Or mensajeWebService.Contains("401") Or mensajeWebService.Contains("402") Or mensajeWebService.Contains("403") Or mensajeWebService.Contains("201") Or mensajeWebService.Contains("202") Or mensajeWebService.Contains("300") Or mensajeWebService.Contains("404") Or mensajeWebService.Contains("501") Or mensajeWebService.Contains("502") Or mensajeWebService.Contains("504") Or mensajeWebService.Contains("503") Or mensajeWebService.Contains("505") Or mensajeWebService.Contains("201") Or mensajeWebService.Contains("1000") Or mensajeWebService.Contains("1001") Or mensajeWebService.Contains("1002") Or mensajeWebService.Contains("1003") Or mensajeWebService.Contains("1004") Or mensajeWebService.Contains("1005") Or mensajeWebService.Contains("1006") Or mensajeWebService.Contains("1007") Or mensajeWebService.Contains("1008") Or mensajeWebService.Contains("1009") Or mensajeWebService.Contains("1010") Or esCodigoErrorNomina1_2(mensajeWebService) Or esCodigoErrorCCE1_1(mensajeWebService)) Then
            ' False means the invoice must not be retried. Anything unmatched below, including an
            ' empty message, returns True and is treated as a retryable connection problem.
            Return False
        ElseIf (mensajeWebService.Contains("No es posible conectar con el servidor remoto") Or mensajeWebService.Contains("506")) Then
            'Connection Error
            Return True
        Else
            'Connection Error
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only for the CCE codes listed below. The caller treats them as final validation
    ''' errors.
    ''' </summary>
    Private Function esCodigoErrorCCE1_1(codigoError As String) As Boolean
        ' Unlike the caller, this needs the whole string to equal one code from CCE101 to CCE218,
        ' so a message with any text around the code does not match here.
        Return codigoError = "CCE101" Or codigoError = "CCE102" Or codigoError = "CCE103" Or codigoError = "CCE104" Or codigoError = "CCE105" Or codigoError = "CCE106" Or codigoError = "CCE107" Or codigoError = "CCE108" Or codigoError = "CCE109" Or codigoError = "CCE110" Or codigoError = "CCE111" Or codigoError = "CCE112" Or codigoError = "CCE113" Or codigoError = "CCE114" Or codigoError = "CCE115" Or codigoError = "CCE116" Or codigoError = "CCE117" Or codigoError = "CCE118" Or codigoError = "CCE119" Or codigoError = "CCE120" Or codigoError = "CCE121" Or codigoError = "CCE122" Or codigoError = "CCE123" Or codigoError = "CCE124" Or codigoError = "CCE125" Or codigoError = "CCE126" Or codigoError = "CCE127" Or codigoError = "CCE128" Or codigoError = "CCE129" Or codigoError = "CCE130" Or codigoError = "CCE131" Or codigoError = "CCE132" Or codigoError = "CCE133" Or codigoError = "CCE134" Or codigoError = "CCE135" Or codigoError = "CCE136" Or codigoError = "CCE137" Or codigoError = "CCE138" Or codigoError = "CCE139" Or codigoError = "CCE140" Or codigoError = "CCE141" Or codigoError = "CCE142" Or codigoError = "CCE143" Or codigoError = "CCE144" Or codigoError = "CCE145" Or codigoError = "CCE146" Or codigoError = "CCE147" Or codigoError = "CCE148" Or codigoError = "CCE149" Or codigoError = "CCE150" Or codigoError = "CCE151" Or codigoError = "CCE152" Or codigoError = "CCE153" Or codigoError = "CCE154" Or codigoError = "CCE155" Or codigoError = "CCE156" Or codigoError = "CCE157" Or codigoError = "CCE158" Or codigoError = "CCE159" Or codigoError = "CCE160" Or codigoError = "CCE161" Or codigoError = "CCE162" Or codigoError = "CCE163" Or codigoError = "CCE164" Or codigoError = "CCE165" Or codigoError = "CCE166" Or codigoError = "CCE167" Or codigoError = "CCE168" Or codigoError = "CCE169" Or codigoError = "CCE170" Or codigoError = "CCE171" Or codigoError = "CCE172" Or codigoError = "CCE173" Or codigoError = "CCE174" Or codigoError = "CCE175" Or codigoError = "CCE176" Or codigoError = "CCE177" Or codigoError = "CCE178" Or codigoError = "CCE179" Or codigoError = "CCE180" Or codigoError = "CCE181" Or codigoError = "CCE182" Or codigoError = "CCE183" Or codigoError = "CCE184" Or codigoError = "CCE185" Or codigoError = "CCE186" Or codigoError = "CCE187" Or codigoError = "CCE188" Or codigoError = "CCE189" Or codigoError = "CCE190" Or codigoError = "CCE191" Or codigoError = "CCE192" Or codigoError = "CCE193" Or codigoError = "CCE194" Or codigoError = "CCE195" Or codigoError = "CCE196" Or codigoError = "CCE197" Or codigoError = "CCE198" Or codigoError = "CCE199" Or codigoError = "CCE200" Or codigoError = "CCE201" Or codigoError = "CCE202" Or codigoError = "CCE203" Or codigoError = "CCE204" Or codigoError = "CCE205" Or codigoError = "CCE206" Or codigoError = "CCE207" Or codigoError = "CCE208" Or codigoError = "CCE209" Or codigoError = "CCE210" Or codigoError = "CCE211" Or codigoError = "CCE212" Or codigoError = "CCE213" Or codigoError = "CCE214" Or codigoError = "CCE215" Or codigoError = "CCE216" Or codigoError = "CCE217" Or codigoError = "CCE218"

    End Function

End Class
