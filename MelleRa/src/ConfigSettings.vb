' Looks up string settings in the appSettings configuration section. Both properties pass that
' section name and a key to SafeConfigString, which returns the caller's default (empty unless one
' is given) when the section is absent or the key is missing or blank.
Imports System.Configuration
Imports System.Collections.Specialized

Public Class ConfigSettings

  Protected Const AppConfigSection As String = "appSettings"

  Public Shared ReadOnly Property ConnectString(ByVal connectStr As String) As String
    Get
      Return SafeConfigString(AppConfigSection, connectStr)
    End Get
  End Property

  Public Shared ReadOnly Property Sample_TemplatePath() As String
    Get
      Return SafeConfigString(AppConfigSection, "SAMPLE_TEMPLATE")
    End Get
  End Property

  Public Shared Function SafeConfigString(ByVal astrConfigSection As String, ByVal astrConfigKey As String, Optional ByVal astrDefaultValue As String = "") As String
    Dim strtempsafeString As String = astrDefaultValue
    Dim objAppSettings As Specialized.NameValueCollection = ConfigurationManager.GetSection(astrConfigSection)
    If Not IsNothing(objAppSettings) Then
      strtempsafeString = objAppSettings.Item(astrConfigKey)
    End If
    ' A missing key comes back as Nothing, and a blank value is treated the same way, so both fall
    ' back to the default.
    If IsNothing(strtempsafeString) OrElse strtempsafeString.Length = 0 Then
      strtempsafeString = astrDefaultValue
    End If

    Return strtempsafeString
  End Function

End Class
