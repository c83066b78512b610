Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>レジストリより値を取得する関数</summary>
''' <remarks></remarks>
Public Class GetRegistValue

    ''' <summary>レジストリ値取得関数</summary>
    ''' <param name="strValueName">値のキー名</param>
    ''' <param name="strSystemName">システム名</param>
    ''' <returns>キーに対する値を返す</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegNameValue(ByVal strSystemName As String, ByRef strValueName As String) As String

        ' Only these two names are recognised. Any other name returns an empty string before
        ' the registry is touched.
        Const HONMARU As String = "本丸EX"                                          '本丸レジストリ判定名称
        Const NINOMARU As String = "二の丸EX"                                       '二の丸レジストリ判定名称
        Dim regkey As RegistryKey = Nothing                                         'レジストリキー
        Dim strName As String = String.Empty                                        'キー名
        Dim strValueDate As String = String.Empty                                   '値
        Dim strOs As String = String.Empty                                          'OSアーキテクチャ取得
        Dim iLenght As Integer                                                      '長さ
        Dim OSVersion As System.OperatingSystem = System.Environment.OSVersion     'OS情報クラス

        Select Case strSystemName
            Case HONMARU
                If OSVersion.Platform = PlatformID.Win32NT Then
                    ' The machine-wide PROCESSOR_ARCHITECTURE is read. If it is anything other
                    ' than x86, the key under Wow6432Node is used, where 32-bit programs
                    ' register their keys on 64-bit Windows. If it is unset, the plain path is
                    ' used.
                    strOs = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)

                    If strOs Is Nothing OrElse strOs = "x86" Then
                        strName = "SOFTWARE\mirizo(株)\本丸EX"
                    Else
                        strName = "SOFTWARE\Wow6432Node\mirizo(株)\本丸EX"

                    End If
                Else
                    strName = "SOFTWARE\mirizo(株)\本丸EX"
                End If

            Case NINOMARU
                If OSVersion.Platform = PlatformID.Win32NT Then

                    strOs = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)

                    If strOs Is Nothing OrElse strOs = "x86" Then
                        strName = "SOFTWARE\mirizo(株)\二の丸EX"
                    Else
                        strName = "SOFTWARE\Wow6432Node\mirizo(株)\二の丸EX"

                    End If
                Else
                    strName = "SOFTWARE\mirizo(株)\二の丸EX"
                End If
            Case Else
                Return ""
        End Select
        'レジストリへの例外処理
        Try
            'レジストリを開く
            regkey = Registry.LocalMachine.OpenSubKey(strName)
            ' If the key is missing, regkey is Nothing and the NullReferenceException below
            ' returns "". A missing value gives Nothing, whose Length throws once the key is
            ' closed, and also returns "". Other exceptions, such as access errors, are not caught.
            strValueDate = CStr(regkey.GetValue(strValueName)) 'キーに格納された値を取得
            regkey.Close()
            iLenght = strValueDate.Length 'データの長さを取得

            If iLenght = 0 Then
                Return ""
            End If

            ' Substring over the full length returns the whole value.
            Return strValueDate.Substring(0, iLenght)
        Catch ex As NullReferenceException
            Return ""
        End Try
    End Function

End Class
