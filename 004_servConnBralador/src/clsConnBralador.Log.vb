' Part of a Windows service class, holding two helpers: a shared logger that appends time-stamped
' lines to one text file per day, and a classifier for message text returned by a web service. The
' classifier, verificaConexion, runs a long series of code searches plus two helper checks, and
' returns False when any of them reports a code and True otherwise. Every code search goes through
' contieneCodigo, whose regular expression decides what counts as a standalone code. Changing that
' pattern therefore changes the results of both verificaConexion and esCodigoErrorCCE1_1 at once.
' The logger keeps no state between calls.
Imports connBralador.ConexionSql
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.IO
Imports Sat.Cfdi.Negocio
Imports UtileriasBuzon.UtileriasWin

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase


    ''' <summary>
    ''' Shared, so any code can log without holding a service instance. Each call opens the file,
    ''' writes one line and closes it, so no handle stays open between calls and the line is flushed
    ''' when the Using block ends.
    ''' </summary>
    Public Shared Sub writeLog(ByVal strMsg As String)
        ' The empty Catch discards any failure, such as a folder that cannot be created or a file
        ' held open by another writer. writeLog then returns normally, and that message is lost
        ' without trace.
        Try
            ' There is one file per day, named log plus yyyyMMdd plus .txt in the Logs folder,
            ' opened for appending. The Logs folder is created when missing.
            Directory.CreateDirectory(ApplicationPath() & "\Logs")
            ' The True argument opens the file in append mode and creates it when it is absent.
            ' The name's date uses the format yyyyMMdd, eight digits with no separators, so each
            ' calendar day gets its own file and the files sort by name in date order.
            Using sw As StreamWriter = New StreamWriter(ApplicationPath() & "\Logs\log" & String.Format("{0:yyyyMMdd}", DateTime.Now) & ".txt", True)
                ' DateTime.Now is read again here, apart from the read used for the file name, so
                ' a call made just as midnight passes can put a next-day stamp into the previous
                ' day's file. Joining a Date with & converts it using the machine's current
                ' culture, so the layout of the stamp follows regional settings while the file
                ' name format does not.
                sw.WriteLine(DateTime.Now & " - " & strMsg)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ' funcion para realizar validaciones de conectividad
    Public Function verificaConexion(ByVal mensajeWebService As String) As Boolean
        ' Codes are matched as whole words (contieneCodigo), so 150 is not found in 2150 nor in
        ' an address such as 10.0.0.150. Any match is a final validation error. This test runs
        ' before the connection text and 506 are checked, so a message holding both kinds still
        ' counts as final. Because Or does not short-circuit, every test and both helper calls
        ' always run. A Nothing message throws instead of returning.
        If (contieneCodigo(mensajeWebService, "301") Or contieneCodigo(mensajeWebService, "302") Or contieneCodigo(mensajeWebService, "303") Or contieneCodigo(mensajeWebService, "304") Or contieneCodigo(mensajeWebService, "305") Or contieneCodigo(mensajeWebService, "306") Or contieneCodigo(mensajeWebService, "308") Or contieneCodigo(mensajeWebService, "180") Or contieneCodigo(mensajeWebService, "181") Or contieneCodigo(mensajeWebService, "182") Or contieneCodigo(mensajeWebService, "183") Or contieneCodigo(mensajeWebService, "184") Or contieneCodigo(mensajeWebService, "185") Or contieneCodigo(mensajeWebService, "186") Or contieneCodigo(mensajeWebService, "187") Or contieneCodigo(mensajeWebService, "140") Or contieneCodigo(mensajeWebService, "141") Or contieneCodigo(mensajeWebService, "142") Or contieneCodigo(mensajeWebService, "143") Or contieneCodigo(mensajeWebService, "144") Or contieneCodigo(mensajeWebService, "145") Or contieneCodigo(mensajeWebService, "146") Or contieneCodigo(mensajeWebService, "147") Or contieneCodigo(mensajeWebService, "148") Or contieneCodigo(mensajeWebService, "149") Or contieneCodigo(mensajeWebService, "150") Or contieneCodigo(mensajeWebService, "151") Or contieneCodigo(mensajeWebService, "152") Or contieneCodigo(mensajeWebService, "153") Or contieneCodigo(mensajeWebService, "154") Or contieneCodigo(mensajeWebService, "155") Or contieneCodigo(mensajeWebService, "156") Or contieneCodigo(mensajeWebService, "157") Or contieneCodigo(mensajeWebService, "158") Or contieneCodigo(mensajeWebService, "159") Or contieneCodigo(mensajeWebService, "160") Or contieneCodigo(mensajeWebService, "161") Or contieneCodigo(mensajeWebService, "162") Or contieneCodigo(mensajeWebService, "163") Or contieneCodigo(mensajeWebService, "164") Or contieneCodigo(mensajeWebService, "165") Or contieneCodigo(mensajeWebService, "166") Or contieneCodigo(mensajeWebService, "167") Or contieneCodigo(mensajeWebService, "168") Or contieneCodigo(mensajeWebService, "169") Or contieneCodigo(mensajeWebService, "170") Or contieneCodigo(mensajeWebService, "171") Or contieneCodigo(mensajeWebService, "172") Or contieneCodigo(mensajeWebService, "173") Or contieneCodigo(mensajeWebService, "174") Or contieneCodigo(mensajeWebService, "175") Or contieneCodigo(mensajeWebService, "176") Or contieneCodigo(mensajeWebService, "177") Or contieneCodigo(mensajeWebService, "178") Or contieneCodigo(mensajeWebService, "179") Or contieneCodigo(mensajeWebService, "180") Or contieneCodigo(mensajeWebService, "181") Or contieneCodigo(mensajeWebService, "182") Or contieneCodigo(mensajeWebService, "183") Or contieneCodigo(mensajeWebService, "184") Or contieneCodigo(mensajeWebService, "185") Or contieneCodigo(mensajeWebService, "186") Or contieneCodigo(mensajeWebService, "187") Or contieneCodigo(mensajeWebService, "188") Or contieneCodigo(mensajeWebService, "189") Or contieneCodigo(mensajeWebService, "190") Or contieneCodigo(mensajeWebService, "191") Or contieneCodigo(mensajeWebService, "401") Or contieneCodigo(mensajeWebService, "402") Or contieneCodigo(mensajeWebService, "403") Or contieneCodigo(mensajeWebService, "201") Or contieneCodigo(mensajeWebService, "202") Or contieneCodigo(mensajeWebService, "300") Or contieneCodigo(mensajeWebService, "404") Or contieneCodigo(mensajeWebService, "501") Or contieneCodigo(mensajeWebService, "502") Or contieneCodigo(mensajeWebService, "504") Or contieneCodigo(mensajeWebService, "503") Or contieneCodigo(mensajeWebService, "505") Or contieneCodigo(mensajeWebService, "201") Or contieneCodigo(mensajeWebService, "1000") Or contieneCodigo(mensajeWebService, "1001") Or contieneCodigo(mensajeWebService, "1002") Or contieneCodigo(mensajeWebService, "1003") Or contieneCodigo(mensajeWebService, "1004") Or contieneCodigo(mensajeWebService, "1005") Or contieneCodigo(mensajeWebService, "1006") Or contieneCodigo(mensajeWebService, "1007") Or contieneCodigo(mensajeWebService, "1008") Or contieneCodigo(mensajeWebService, "1009") Or contieneCodigo(mensajeWebService, "1010") Or esCodigoErrorNomina1_2(mensajeWebService) Or esCodigoErrorCCE1_1(mensajeWebService)) Then
            ' This is the only path that returns False; the ElseIf and the Else both return True.
            ' Example: "301 - Error de validacion" matches the first search and lands here. "Error
            ' 5301" does not match 301, because a digit comes before it, so the outcome for that
            ' text rests on the other searches.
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
    ''' True when the message holds, as a whole word, one code from CCE101 to CCE218, alone or with
    ''' text around it. The caller treats them as final validation errors.
    ''' </summary>
    Private Function esCodigoErrorCCE1_1(codigoError As String) As Boolean
        ' Each code is matched with the same whole-word rule, so "CCE101: valor invalido" matches,
        ' while "CCE1010" and "XCCE101" match none of these codes. The match is case-sensitive, so
        ' "cce101" is not found. As in the caller, every search runs because Or does not
        ' short-circuit, and a Nothing argument throws from the first regex call.
        Return contieneCodigo(codigoError, "CCE101") Or contieneCodigo(codigoError, "CCE102") Or contieneCodigo(codigoError, "CCE103") Or contieneCodigo(codigoError, "CCE104") Or contieneCodigo(codigoError, "CCE105") Or contieneCodigo(codigoError, "CCE106") Or contieneCodigo(codigoError, "CCE107") Or contieneCodigo(codigoError, "CCE108") Or contieneCodigo(codigoError, "CCE109") Or contieneCodigo(codigoError, "CCE110") Or contieneCodigo(codigoError, "CCE111") Or contieneCodigo(codigoError, "CCE112") Or contieneCodigo(codigoError, "CCE113") Or contieneCodigo(codigoError, "CCE114") Or contieneCodigo(codigoError, "CCE115") Or contieneCodigo(codigoError, "CCE116") Or contieneCodigo(codigoError, "CCE117") Or contieneCodigo(codigoError, "CCE118") Or contieneCodigo(codigoError, "CCE119") Or contieneCodigo(codigoError, "CCE120") Or contieneCodigo(codigoError, "CCE121") Or contieneCodigo(codigoError, "CCE122") Or contieneCodigo(codigoError, "CCE123") Or contieneCodigo(codigoError, "CCE124") Or contieneCodigo(codigoError, "CCE125") Or contieneCodigo(codigoError, "CCE126") Or contieneCodigo(codigoError, "CCE127") Or contieneCodigo(codigoError, "CCE128") Or contieneCodigo(codigoError, "CCE129") Or contieneCodigo(codigoError, "CCE130") Or contieneCodigo(codigoError, "CCE131") Or contieneCodigo(codigoError, "CCE132") Or contieneCodigo(codigoError, "CCE133") Or contieneCodigo(codigoError, "CCE134") Or contieneCodigo(codigoError, "CCE135") Or contieneCodigo(codigoError, "CCE136") Or contieneCodigo(codigoError, "CCE137") Or contieneCodigo(codigoError, "CCE138") Or contieneCodigo(codigoError, "CCE139") Or contieneCodigo(codigoError, "CCE140") Or contieneCodigo(codigoError, "CCE141") Or contieneCodigo(codigoError, "CCE142") Or contieneCodigo(codigoError, "CCE143") Or contieneCodigo(codigoError, "CCE144") Or contieneCodigo(codigoError, "CCE145") Or contieneCodigo(codigoError, "CCE146") Or contieneCodigo(codigoError, "CCE147") Or contieneCodigo(codigoError, "CCE148") Or contieneCodigo(codigoError, "CCE149") Or contieneCodigo(codigoError, "CCE150") Or contieneCodigo(codigoError, "CCE151") Or contieneCodigo(codigoError, "CCE152") Or contieneCodigo(codigoError, "CCE153") Or contieneCodigo(codigoError, "CCE154") Or contieneCodigo(codigoError, "CCE155") Or contieneCodigo(codigoError, "CCE156") Or contieneCodigo(codigoError, "CCE157") Or contieneCodigo(codigoError, "CCE158") Or contieneCodigo(codigoError, "CCE159") Or contieneCodigo(codigoError, "CCE160") Or contieneCodigo(codigoError, "CCE161") Or contieneCodigo(codigoError, "CCE162") Or contieneCodigo(codigoError, "CCE163") Or contieneCodigo(codigoError, "CCE164") Or contieneCodigo(codigoError, "CCE165") Or contieneCodigo(codigoError, "CCE166") Or contieneCodigo(codigoError, "CCE167") Or contieneCodigo(codigoError, "CCE168") Or contieneCodigo(codigoError, "CCE169") Or contieneCodigo(codigoError, "CCE170") Or contieneCodigo(codigoError, "CCE171") Or contieneCodigo(codigoError, "CCE172") Or contieneCodigo(codigoError, "CCE173") Or contieneCodigo(codigoError, "CCE174") Or contieneCodigo(codigoError, "CCE175") Or contieneCodigo(codigoError, "CCE176") Or contieneCodigo(codigoError, "CCE177") Or contieneCodigo(codigoError, "CCE178") Or contieneCodigo(codigoError, "CCE179") Or contieneCodigo(codigoError, "CCE180") Or contieneCodigo(codigoError, "CCE181") Or contieneCodigo(codigoError, "CCE182") Or contieneCodigo(codigoError, "CCE183") Or contieneCodigo(codigoError, "CCE184") Or contieneCodigo(codigoError, "CCE185") Or contieneCodigo(codigoError, "CCE186") Or contieneCodigo(codigoError, "CCE187") Or contieneCodigo(codigoError, "CCE188") Or contieneCodigo(codigoError, "CCE189") Or contieneCodigo(codigoError, "CCE190") Or contieneCodigo(codigoError, "CCE191") Or contieneCodigo(codigoError, "CCE192") Or contieneCodigo(codigoError, "CCE193") Or contieneCodigo(codigoError, "CCE194") Or contieneCodigo(codigoError, "CCE195") Or contieneCodigo(codigoError, "CCE196") Or contieneCodigo(codigoError, "CCE197") Or contieneCodigo(codigoError, "CCE198") Or contieneCodigo(codigoError, "CCE199") Or contieneCodigo(codigoError, "CCE200") Or contieneCodigo(codigoError, "CCE201") Or contieneCodigo(codigoError, "CCE202") Or contieneCodigo(codigoError, "CCE203") Or contieneCodigo(codigoError, "CCE204") Or contieneCodigo(codigoError, "CCE205") Or contieneCodigo(codigoError, "CCE206") Or contieneCodigo(codigoError, "CCE207") Or contieneCodigo(codigoError, "CCE208") Or contieneCodigo(codigoError, "CCE209") Or contieneCodigo(codigoError, "CCE210") Or contieneCodigo(codigoError, "CCE211") Or contieneCodigo(codigoError, "CCE212") Or contieneCodigo(codigoError, "CCE213") Or contieneCodigo(codigoError, "CCE214") Or contieneCodigo(codigoError, "CCE215") Or contieneCodigo(codigoError, "CCE216") Or contieneCodigo(codigoError, "CCE217") Or contieneCodigo(codigoError, "CCE218")

    End Function

    ''' <summary>
    ''' True when the message holds the code as a whole word: "150" is not found in "2150", in an
    ''' address such as "10.0.0.150", in a port such as ":1501" or in a number such as "A-150".
    ''' </summary>
    Private Shared Function contieneCodigo(ByVal mensaje As String, ByVal codigo As String) As Boolean
        ' The code is joined into the pattern as raw text, so it must hold no regex
        ' metacharacters; all codes passed in this class are letters and digits. The lookbehind
        ' rejects a code preceded by a word character, dot, colon, slash or hyphen. The lookahead
        ' rejects a code followed by a word character, or by one of dot, colon, slash or hyphen
        ' that is itself followed by a word character. Traces: "Error 150: x" matches, since ":"
        ' is followed by a space. "Error 150." at the end of the text matches, since nothing
        ' follows the dot. "150.5" fails, and "_150" fails because underscore counts as a word
        ' character. Regex.IsMatch throws ArgumentNullException for a Nothing message.
        Return System.Text.RegularExpressions.Regex.IsMatch(mensaje, "(?<![\w.:/-])" & codigo & "(?![\w]|[.:/-]\w)")
    End Function

End Class
