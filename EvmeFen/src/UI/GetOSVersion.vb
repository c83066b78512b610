Imports System
Imports System.Windows.Forms

Namespace UI
Public Class GetOSVersion
    ''' <summary>
    ''' Windowsのバージョンをチェックし、文字列で返します。
    ''' </summary>
    ''' <returns>Windowsのバージョンが返ります。<br/>
    ''' Win 98 の場合　4.10<br/>
    ''' Win Me の場合　4.90<br/>
    ''' Win NT の場合　4.0<br/>
    ''' Win 2000 の場合　5.0<br/>
    ''' Win XP の場合　5.1<br/>
    ''' Win Vista の場合　6.0<br/>
    ''' Win 7 の場合　6.1<br/>
    ''' それ以外のNT系は空文字、他のOSは0.0<br/>
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetWindowsVersion() As String
        Dim os As OperatingSystem
        os = Environment.OSVersion

        'オブジェクトを初期化する
        Dim ret As String = String.Empty

        Select Case os.Platform
            Case PlatformID.Win32Windows
                ' Only minor 10 and 90 are mapped; any other 9x minor, such as 0, leaves the empty
                ' string.
                If 4 <= os.Version.Major Then
                    Select Case os.Version.Minor
                        Case 10
                            ret = "4.10"
                        Case 90
                            ret = "4.90"
                    End Select
                End If
            ' Only NT 4.0 through 6.1 are mapped; any other NT version returns an empty string.
            ' Without a manifest, later Windows releases report 6.2 here.
            Case PlatformID.Win32NT
                'メジャーバージョンをチェック
                Select Case os.Version.Major
                    Case 4
                        'x.0
                        If os.Version.Minor = 0 Then
                            ret = "4.0"
                        End If
                    Case 5
                        'x.0/x.1
                        If os.Version.Minor = 0 Then
                            ret = "5.0"
                        ElseIf os.Version.Minor = 1 Then
                            ret = "5.1"
                        End If
                    Case 6
                        'x.0/x.1
                        If os.Version.Minor = 0 Then
                            ret = "6.0"
                        ElseIf os.Version.Minor = 1 Then
                            ret = "6.1"
                        End If
                End Select
            ' Non-Windows platforms give "0.0", unlike unknown NT versions, so callers must handle
            ' both.
            Case Else
                '他のOS
                ret = "0.0"
        End Select

        Return ret

    End Function
End Class
End Namespace
