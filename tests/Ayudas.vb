Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers shared by the tests: a part's My.Settings, reached by reflection.</summary>
Public Module Ayudas

    ''' <summary>Sets a user setting of the part whose assembly holds the type given.</summary>
    Public Sub PonSetting(tipoDeLaParte As Type, nombre As String, valor As String)
        Dim settings As Type = tipoDeLaParte.Assembly.GetTypes().First(Function(t) t.Name = "MySettings")
        Dim porDefecto As Object = settings.GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
        settings.GetProperty(nombre).SetValue(porDefecto, valor)
    End Sub

End Module
