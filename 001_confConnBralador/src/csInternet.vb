Imports System.Net
Imports System

Public Class csInternet

    ''' <summary>
    ''' True only if the request to the address of the setting UrlInternet gets a response.
    ''' Timeouts, DNS failures and HTTP error statuses all throw and return False. The caller is blocked until the request ends.
    ''' </summary>
    Public Shared Function existeConexionInternet() As Boolean
        Dim url As New Uri(My.Settings.UrlInternet)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
        Dim resp As WebResponse
        Try
            resp = request.GetResponse()
            resp.Close()
            request = Nothing

            Return True
        Catch ex As Exception
            request = Nothing
            Return False
        End Try
    End Function

End Class
