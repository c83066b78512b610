' Reads a system's install folder from HKEY_LOCAL_MACHINE. GetPath picks the registry key path
' from the platform and processor architecture, and picks the value name from the system name. It
' returns the stored value without its last character. When the key or the value is missing, it
' returns the current working directory.
Imports Microsoft.Win32

''' <summary>
''' InstallPathを取得する機能
''' </summary>
Public Class GetInstallPath

    ''' <summary>
    ''' システムのフォルダパスを取得する
    ''' </summary>
    ''' <param name="strSystemName">システム名称</param>
    ''' <returns>フォルダパス</returns>
    Public Shared Function GetPath(ByVal strSystemName As String) As String

        Dim strKey As String = String.Empty
        Dim strReturnPath As String
        Dim strValueName As String

        ' レジストリサブキー名
        '<64Bit OS>
        '="SOFTWARE\Wow6432Node\mirizo(株)" ： 64Bit WindowsでのRegistry保存Pathが異なるため

        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            ' PROCESSOR_ARCHITECTURE is read from the machine environment. A missing value or
            ' "x86" uses the plain SOFTWARE path, and any other value, such as AMD64, reads under
            ' Wow6432Node.
            Dim strOSbit As String = Environment.GetEnvironmentVariable( _
                             "PROCESSOR_ARCHITECTURE", _
                             EnvironmentVariableTarget.Machine)
            If strOSbit Is Nothing OrElse strOSbit = "x86" Then
                strKey = "SOFTWARE\mirizo(株)"
            Else
                strKey = "SOFTWARE\Wow6432Node\mirizo(株)"
            End If
        Else
            strKey = "SOFTWARE\mirizo(株)"
        End If

        ' レジストリのVALUE値を指定
        strValueName = String.Empty

        ' Two system names each have their own value name. Any other name, including Nothing,
        ' falls back to the first system's value.
        Select Case strSystemName
            Case "Ninomaru"
                strValueName = "ninomaru_InstallPath"
            Case "Honmaru"
                strValueName = "honmaru_InstallPath"
            Case Else
                '既定値
                strValueName = "ninomaru_InstallPath"
        End Select

        ' レジストリの読み込み処理
        Try
            Dim regMS As Microsoft.Win32.RegistryKey
            Dim strReg As String
            Dim strRegLen As Integer

            ' OpenSubKey returns Nothing for a missing key, and a missing value makes CStr give
            ' Nothing. Either case throws a NullReferenceException on the next member access, and
            ' the Catch below turns that into the current directory. Other exceptions, such as a
            ' registry access error, are not caught here.
            regMS = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strKey)
            strReg = CStr(regMS.GetValue(strValueName))
            regMS.Close()
            strRegLen = strReg.Length

            If Not strRegLen = 0 Then
                ' The last character of the stored path is dropped. A stored value of "C:\App\"
                ' gives "C:\App".
                strReturnPath = strReg.Substring(0, strRegLen - 1)
            Else
                strReturnPath = System.IO.Directory.GetCurrentDirectory()
            End If

        Catch ex As System.NullReferenceException

            Return System.IO.Directory.GetCurrentDirectory()

        End Try

        Return strReturnPath

    End Function

End Class
