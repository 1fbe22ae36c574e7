Namespace UtileriasBuzon
    Partial Public Class ftpBE
        ''' <summary>
        ''' All text fields start empty, so a missing URL or user reads as "" and not Nothing.
        ''' </summary>
        Public Property IdFTP As Integer
        Public Property RfcCont As String = ""
        Public Property Usuario As String = ""
        ''' <summary>Encriptada con RijndaelSimple.</summary>
        Public Property Contrasena As String = ""
        Public Property URL As String = ""
        ''' <summary>
        ''' UsoME is a Boolean flag, while ADDENDA and BURO below are kept as text.
        ''' </summary>
        Public Property UsoME As Boolean
        Public Property ADDENDA As String = ""
        Public Property BURO As String = ""
    End Class
End Namespace
