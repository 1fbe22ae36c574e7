Imports System.Reflection
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

''' <summary>
''' What the configuration tests (001) share: answering the message boxes and file dialogs the forms
''' open (as a user would, by their buttons), calling a form's private handlers, and reading the
''' database directly.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    ''' <summary>Texts of the message boxes answered, in order.</summary>
    Public ReadOnly Mensajes As New List(Of String)
    ''' <summary>Paths typed into the next file dialogs, in order.</summary>
    Public ReadOnly Archivos As New Queue(Of String)
    Private WithEvents reloj As New Timer With {.Interval = 50}
    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Mensajes.Add(CStr(f.GetType().GetField("msgbox_text", Privado).GetValue(f)))
                CType(f.GetType().GetField("buttons", Privado).GetValue(f), Button())(0).PerformClick()
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible AndAlso Archivos.Count > 0 Then
                Dim dialogo As Object = f.GetType().GetField("owner", Privado).GetValue(f)
                CType(GetType(FileDialog).GetField("fileNameComboBox", Privado).GetValue(dialogo), ComboBox).Text = Archivos.Dequeue()
                GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Privado).Invoke(dialogo, {Nothing, EventArgs.Empty})
            End If
        Next
    End Sub

    ''' <summary>The message boxes answered so far, as one text.</summary>
    Public Function Todo() As String
        Return String.Join(" | ", Mensajes)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Dispose()
    End Sub

    ''' <summary>Calls a (private) method of a form, the way its event would.</summary>
    Public Shared Function Llama(objeto As Object, metodo As String, ParamArray argumentos As Object()) As Object
        Return objeto.GetType().GetMethod(metodo, BindingFlags.Public Or Privado).Invoke(objeto, argumentos)
    End Function

    ''' <summary>A control or field of a form, by its name.</summary>
    Public Shared Function Campo(Of T)(objeto As Object, nombre As String) As T
        Dim tipo As Type = objeto.GetType()
        Dim p As PropertyInfo = tipo.GetProperty(nombre, BindingFlags.Public Or Privado)
        If p IsNot Nothing Then Return CType(p.GetValue(objeto), T)
        Return CType(tipo.GetField(nombre, BindingFlags.Public Or Privado).GetValue(objeto), T)
    End Function

    ''' <summary>A user setting of the part whose assembly holds the type given (PonSetting sets it).</summary>
    Public Shared Function Setting(tipoDeLaParte As Type, nombre As String) As String
        Dim settings As Type = tipoDeLaParte.Assembly.GetTypes().First(Function(t) t.Name = "MySettings")
        Return CStr(settings.GetProperty(nombre).GetValue(settings.GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)))
    End Function

    ''' <summary>Runs SQL on the test database (values as parameters @p0, @p1...); returns the first value.</summary>
    Public Shared Function Sql(texto As String, ParamArray valores As Object()) As Object
        Using cx As New MySqlConnection("Server=127.0.0.1;Database=connBralador;Uid=connbralador;Pwd=connbralador;Port=3306;"), cmd As New MySqlCommand(texto, cx)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            cx.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>An RFC of 12 characters unique to the test run (moral person format).</summary>
    Public Shared Function RfcNuevo() As String
        Return "T" & Chr(65 + New Random().Next(26)) & "X" & Date.Now.ToString("yyMMdd") & Guid.NewGuid().ToString("N").Substring(0, 3).ToUpper()
    End Function

End Class
