Imports System.Text.RegularExpressions
Imports System.Xml

Namespace UtileriasBuzon
    Public Class csUtilsCFD
        ''' <summary>
        ''' Applies the rule of Annex 20 to an attribute value: leading and trailing blanks are dropped
        ''' and every run of blanks inside becomes one space. A required attribute left empty throws.
        ''' </summary>
        Public Shared Function escribeAtributoConReglasA20CFDI(ByVal nombre As String, ByRef valor As String, ByVal requerido As Boolean) As String
            valor = Regex.Replace(If(valor, ""), "\s+", " ").Trim()
            If requerido AndAlso valor = "" Then
                Throw New Exception(String.Format("El atributo '{0}' es requerido y no tiene valor.", nombre))
            End If
            Return valor
        End Function

    End Class
End Namespace
