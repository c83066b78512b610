Imports EvmeFen

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets its own LocalApplicationData (XDG_DATA_HOME on Mono), working folder and Mono
''' registry, so DataBaseChange.xml, ini files and registry keys exist only where a test writes them.
''' </summary>
Public MustInherit Class Sandboxed
    Implements IDisposable

    Protected ReadOnly Temp As String = Path.Combine(Path.GetTempPath(), "mellera-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oldDirectory As String = Directory.GetCurrentDirectory()

    Protected Sub New()
        Directory.CreateDirectory(Temp)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Temp)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Temp, "registry"))
        Directory.SetCurrentDirectory(Temp)
    End Sub

    ''' <summary>Writes one section of a settings file through EvmeFen's XmlManagement.</summary>
    Protected Shared Sub WriteSection(section As String, server As String, login As String, password As String, Optional file As String = "DataBaseChange.xml")
        For Each pair In {({"ServerName", server}), ({"LoginID", login}), ({"Password", password})}
            If pair(1) IsNot Nothing Then XmlManagement.Save_ConditionValue("", "", section, pair(0), pair(1), "", file)
        Next
    End Sub

    ''' <summary>The folder MakingConnection2's ini branch reads: the root of CommonApplicationData ("/" on Mono), then ProgramData\ExampleSystems.</summary>
    Protected Shared Function IniFolder() As String
        Return Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "ProgramData/ExampleSystems"
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(oldDirectory)
        Dim ini = Path.GetDirectoryName(IniFolder())
        If Directory.Exists(ini) Then Directory.Delete(ini, True)
        Directory.Delete(Temp, True)
    End Sub

End Class
