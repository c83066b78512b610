<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Settings, logs, ini files and Mono's registry go to one temporary folder for the run.</summary>
Public MustInherit Class Sandboxed

    Protected Shared ReadOnly Temp As String

    Shared Sub New()
        Temp = Path.Combine(Path.GetTempPath(), "evmefen-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Temp)
        For Each name In {"XDG_DATA_HOME", "XDG_CONFIG_HOME"}
            Environment.SetEnvironmentVariable(name, Temp)
        Next
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Temp, "registry"))
    End Sub

End Class
