' Inspects X.509 certificate files and their private-key files. From a certificate it reads the
' raw data, serial number, key-usage bytes, validity and subject. It checks a key file against a
' password and a certificate by running openssl. The key checks first convert the DER PKCS#8 key
' into a PEM file under a Cert folder beside the executable, and a non-empty PEM file is taken as
' proof that the password opened the key. detenerOpenssl and borraArchivo remove that file
' afterwards. Every public method catches its exceptions and returns a fixed result instead of
' throwing.
Imports System
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.Windows.Forms

Public Class csUtilsCertificados
    ''' <summary>
    ''' Returns the certificate's raw DER bytes as Base64, or an empty string when the file cannot
    ''' be loaded.
    ''' </summary>
    Public Shared Function getContentCertificado(ByVal pRutaCert As String) As String
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)
            Return System.Convert.ToBase64String(zCertificate.GetRawCertData)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads the hexadecimal serial number two digits at a time as character codes, so a serial of
    ''' "3031" gives "01". An odd digit count makes Substring throw, and any failure returns an
    ''' empty string.
    ''' </summary>
    Public Shared Function getSerieCertificado(ByVal pRutaCert As String) As String
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)
            Dim ccNumeroSerie As String = zCertificate.SerialNumber
            Dim cc As String = ""
            Dim ccCadena As String = ""
            While ccNumeroSerie.Length > 0
                cc = System.Convert.ToChar(System.Convert.ToUInt32(ccNumeroSerie.Substring(0, 2), 16)).ToString()
                ccCadena += cc
                ccNumeroSerie = ccNumeroSerie.Substring(2, (ccNumeroSerie.Length - 2))
            End While

            Return ccCadena
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns False only when the key-usage data is exactly four bytes long and starts with 3, 2,
    ''' 3. Any other length or content, an unreadable file or any exception returns True.
    ''' </summary>
    Public Shared Function esCsd(ByVal pRutaCert As String) As Boolean
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)

            ' The extension is looked up by its OID (key usage). If it is not found, RawData
            ' throws and the catch returns True.
            Dim UsoClave As Byte() = zCertificate.Extensions("2.5.29.15").RawData

            Dim TipoLlave As String = zCertificate.GetKeyAlgorithm()

            If UsoClave.Length = 4 Then
                If UsoClave(0).ToString = "3" And UsoClave(1).ToString = "2" And UsoClave(2).ToString = "3" Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Looks the extension up by the friendly name "Uso de la clave". Every branch, including the
    ''' catch, returns True.
    ''' </summary>
    Public Shared Function esFIELoCSD(ByVal pRutaCert As String) As Boolean
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)

            Dim UsoClave As Byte() = zCertificate.Extensions("Uso de la clave").RawData

            Dim TipoLlave As String = zCertificate.GetKeyAlgorithm()

            If UsoClave.Length = 4 Then
                If UsoClave(0).ToString = "3" And UsoClave(1).ToString = "2" And UsoClave(2).ToString = "3" Then
                    Return True
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' True only when openssl decrypts the key with ppwd into a non-empty PEM file and the modulus
    ''' printed for the certificate equals the one printed for that key. Any exception gives False.
    ''' </summary>
    Public Shared Function esKeyDeCert(ByVal pRutaCer As String, ByVal pRutaKey As String, ByVal pIdSerie As Integer, _
                                            ByVal ppwd As String) As Boolean
        Dim ccPathKeyFile As String = ""
        Try

            Dim ProcessStartInfo As New ProcessStartInfo
            ProcessStartInfo.UseShellExecute = False
            ProcessStartInfo.RedirectStandardOutput = True
            ProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ProcessStartInfo.CreateNoWindow = True
            Dim objUtilsArch As New csUtilsArchivos
            Dim pResult As Boolean = False
            'Verificar si el certificado es el mismo que el de la llave privada 
            Dim ccPathKey As String = Application.StartupPath & "\Cert\"
            ' The PEM file is named after the key file, so "clave.key" becomes Cert\clave.key.pem.
            ccPathKeyFile = ccPathKey & Path.GetFileName(pRutaKey) & ".pem"
            Dim ccCertModulus As String = ""
            Dim ccPKeyModulus As String = ""
            If Not Directory.Exists(ccPathKey) Then
                Directory.CreateDirectory(ccPathKey)
            End If
            Dim ccShellParam As String = ""

            ' openssl reads the password from this variable through -passin env:KEY_PASSIN, and
            ' the child started by Shell inherits it. Clearing it right after the call keeps it
            ' out of later child processes.
            Environment.SetEnvironmentVariable("KEY_PASSIN", ppwd)
            ccShellParam = "openssl.exe pkcs8 -passin env:KEY_PASSIN -inform DER -in """ & pRutaKey & """ -out """ & ccPathKeyFile & """"
            ' Waits at most 5000 ms. If openssl is still running, it is stopped, its output is
            ' removed, and the result is False.
            detenerOpenssl(Shell(ccShellParam, AppWinStyle.MinimizedFocus, True, 5000), ccPathKeyFile)
            Environment.SetEnvironmentVariable("KEY_PASSIN", Nothing)

            Dim ccResultadoArchivoPassword As Boolean = False
            ' A missing PEM file means openssl failed or was stopped by detenerOpenssl.
            If System.IO.File.Exists(ccPathKeyFile) Then
                Dim ccContenidoArchivo As String = ""
                Dim ccError As String = ""
                ccContenidoArchivo = objUtilsArch.leeArchivo(ccPathKeyFile, ccError)
                If ccContenidoArchivo = "" Then
                    ccResultadoArchivoPassword = False
                Else
                    ccResultadoArchivoPassword = True
                End If
            Else
                ccResultadoArchivoPassword = False
            End If
            If ccResultadoArchivoPassword Then
                ProcessStartInfo.FileName = Application.StartupPath & "\openssl.exe"
                ProcessStartInfo.Arguments = " x509 -inform DER -in """ + pRutaCer + """ -noout -modulus"
                ' Both runs share one ProcessStartInfo with redirected output, so only Arguments
                ' changes. ReadToEnd waits until openssl closes its output.
                Using cProcess As Process = Process.Start(ProcessStartInfo)
                    Using cReader As System.IO.StreamReader = cProcess.StandardOutput
                        ccCertModulus = cReader.ReadToEnd()
                    End Using
                End Using
                ProcessStartInfo.Arguments = "rsa -in  """ + ccPathKeyFile + """ -noout -modulus"

                Using cProcess As Process = Process.Start(ProcessStartInfo)
                    Using cReader As System.IO.StreamReader = cProcess.StandardOutput
                        ccPKeyModulus = cReader.ReadToEnd()
                    End Using
                End Using
                ' openssl prints both moduli in the same Modulus=... form, so plain string
                ' equality decides the match. Requiring both to be non-empty keeps two failed runs
                ' from comparing equal.
                If ccCertModulus <> "" And ccPKeyModulus <> "" Then
                    If ccCertModulus = ccPKeyModulus Then
                        pResult = True
                    Else
                        pResult = False
                    End If
                Else
                    pResult = False
                End If
            Else
                pResult = False
            End If

            If System.IO.File.Exists(ccPathKeyFile) Then
                System.IO.File.Delete(ccPathKeyFile)
            End If


            Return pResult
        Catch ex As Exception
            Return False
        Finally
            ' Runs on every exit, including exceptions, so the PEM file is removed even when a
            ' step above throws.
            borraArchivo(ccPathKeyFile)
        End Try
    End Function
    
    ''' <summary>
    ''' True only when the current local time lies strictly between NotBefore and NotAfter. A time
    ''' equal to either bound, or an unreadable file, gives False.
    ''' </summary>
    Public Shared Function esCertificadoVigente(ByVal pRutaCert As String) As Boolean
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)
            If Date.Now > zCertificate.NotBefore And Date.Now < zCertificate.NotAfter Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Matches the taxpayer ID anywhere in the subject, ignoring case. An empty pRfcContr gives
    ''' True, and a Nothing pRfcContr throws on ToUpper and gives False.
    ''' </summary>
    Public Shared Function esCertificadoContribuyente(ByVal pRutaCert As String, _
                                                      ByVal pRfcContr As String) As Boolean
        Try
            Dim zCertificate As New X509Certificate2(pRutaCert)
            If zCertificate.Subject.ToUpper.Contains(pRfcContr.ToUpper) Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks only that pPwd opens the key. The result is True when openssl writes a non-empty PEM
    ''' file, and False otherwise or on any exception.
    ''' </summary>
    Public Shared Function esPasswordCorrecto(ByVal pRutaKey As String, _
                                              ByVal pPwd As String, ByVal pRfcContr As String, _
                                              ByVal pIdSerie As Integer) As Boolean
        Try
            Dim pResult As Boolean = False
            Dim ccPathKey As String = Application.StartupPath & "\Cert\"
            If Not Directory.Exists(ccPathKey) Then
                Directory.CreateDirectory(ccPathKey)
            End If

            ' The PEM file is named by pIdSerie, so 7 gives Cert\7.pem.
            ccPathKey = ccPathKey & pIdSerie.ToString & ".pem"

            Dim ccShellParam As String = ""

            Environment.SetEnvironmentVariable("KEY_PASSIN", pPwd)
            ccShellParam = "openssl.exe pkcs8 -passin env:KEY_PASSIN -inform DER -in """ & pRutaKey & """ -out """ & ccPathKey & """"
            detenerOpenssl(Shell(ccShellParam, AppWinStyle.MinimizedFocus, True, 5000), ccPathKey)
            Environment.SetEnvironmentVariable("KEY_PASSIN", Nothing)

            If System.IO.File.Exists(ccPathKey) Then
                Dim objUtilsArch As New csUtilsArchivos
                Dim ccContenidoArchivo As String = ""
                Dim ccError As String = ""

                ccContenidoArchivo = objUtilsArch.leeArchivo(ccPathKey, ccError)
                If ccContenidoArchivo = "" Then
                    pResult = False
                Else
                    pResult = True
                End If
                ' The decrypted key is deleted once its content has been read. When openssl was
                ' stopped, detenerOpenssl has already removed the file and this branch is skipped.
                System.IO.File.Delete(ccPathKey)
            Else
                pResult = False
            End If

            Return pResult
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stops an openssl process still running after the wait and removes what it wrote.
    ''' </summary>
    Private Shared Sub detenerOpenssl(ByVal pIdProceso As Integer, ByVal pRutaArchivo As String)
        ' Shell returns 0 when the process finished within the wait, and the output file is then
        ' left for the caller to check.
        If pIdProceso = 0 Then Return
        Try
            Using zProceso As Process = Process.GetProcessById(pIdProceso)
                If Not zProceso.HasExited Then
                    zProceso.Kill()
                End If
                ' Waiting after Kill lets the process release the output file before it is deleted
                ' below. If GetProcessById throws because the process is gone, the error is
                ' ignored and the file is still deleted.
                zProceso.WaitForExit()
            End Using
        Catch ex As Exception
        End Try
        borraArchivo(pRutaArchivo)
    End Sub
    ''' <summary>
    ''' Deletes the file when it exists; a file that cannot be deleted is left.
    ''' </summary>
    Private Shared Sub borraArchivo(ByVal pRutaArchivo As String)
        Try
            ' A Nothing or empty path makes File.Exists return False, so nothing is deleted.
            If System.IO.File.Exists(pRutaArchivo) Then
                System.IO.File.Delete(pRutaArchivo)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
