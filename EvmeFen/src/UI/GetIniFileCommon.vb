' Declares P/Invoke entry points into KERNEL32.DLL for INI-style profile files. Each call goes
' straight to the Windows function of the same name.
Imports System
Imports System.Runtime.InteropServices
Imports System.Text

Namespace UI
Public Class GetIniFileCommon

    ''' <summary>
    ''' 指定されたキーに、文字列を書き込む
    ''' </summary>
    ''' <param name="lpAppName">セクション名</param>
    ''' <param name="lpKeyName">キー名</param>
    ''' <param name="lpString">書き込む文字列</param>
    ''' <param name="lpFileName">iniファイル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DllImport("KERNEL32.DLL")> _
    Public Overloads Shared Function WritePrivateProfileString( _
        lpAppName As String, _
        lpKeyName As String, _
        lpString As String, _
        lpFileName As String) As Integer
    End Function


    ''' <summary>
    ''' The value is written into the caller's StringBuilder, which should hold at least nSize
    ''' characters. CharSet.Auto marshals strings as Unicode on NT-based Windows.
    ''' </summary>
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)> _
    Public Overloads Shared Function GetPrivateProfileString( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As StringBuilder, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' Returns the key's value as an integer, or nDefault when the key cannot be found.
    ''' </summary>
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)> _
    Public Overloads Shared Function GetPrivateProfileInt( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal nDefault As Integer, _
        ByVal lpFileName As String) As Integer
    End Function
End Class
End Namespace
