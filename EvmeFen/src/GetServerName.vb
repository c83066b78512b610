' Looks up a server name for one of five numbered libraries by reading the ServerName entry from
' DataBaseChange.xml, found in the folder that XmlManagement.GetCurrentDirAppData returns.
' SystemNo "0" to "4" picks the XML section. The file's existence is checked first, so a missing
' file yields an empty string instead of a call into the loader.
Imports System.Windows.Forms
Imports Microsoft.Win32
Public Class GetServerName


    Public Shared Function ServerName(ByVal SystemNo As String) As String

        Dim Server As String
        Dim OSVersion As OperatingSystem = Environment.OSVersion 'OS情報クラス
        Dim strOs As String = String.Empty

        Dim strFilePath As String = String.Empty
        Dim strFilePathApp As String = String.Empty
        Dim strServerName As String = String.Empty
        Dim strDataBaseName As String = String.Empty
        Dim ChangeFileName As String
        Dim strPath As String
        ChangeFileName = ""
        ' Server is passed as the last argument to each Load_ConditionValue call below.
        Server = "0"
        strPath = XmlManagement.GetCurrentDirAppData("", "", False)
        ChangeFileName = strPath & "\DataBaseChange.xml"
        If System.IO.File.Exists(ChangeFileName) = True Then
            ' Sections by SystemNo: 0 Kihon, 1 Honmaru, 2 Ninomaru, 3 Kabuto, 4 Tatemono2. Any
            ' other value skips every case and returns the initial empty strServerName.
            Select Case SystemNo
                Case "0"
                    'サーバー名取得　基本ライブラリ
                    strServerName = XmlManagement.Load_ConditionValue("", "", "Kihon", "ServerName", "", "DataBaseChange.xml", Server)
                Case "1"
                    'サーバー名取得　本丸ライブラリ
                    strServerName = XmlManagement.Load_ConditionValue("", "", "Honmaru", "ServerName", "", "DataBaseChange.xml", Server)
                Case "2"
                    'サーバー名取得　二の丸ライブラリ
                    strServerName = XmlManagement.Load_ConditionValue("", "", "Ninomaru", "ServerName", "", "DataBaseChange.xml", Server)
                Case "3"
                    'サーバー名取得　かぶとライブラリ
                    strServerName = XmlManagement.Load_ConditionValue("", "", "Kabuto", "ServerName", "", "DataBaseChange.xml", Server)
                Case "4"
                    'サーバー名取得　建物ライブラリ
                    strServerName = XmlManagement.Load_ConditionValue("", "", "Tatemono2", "ServerName", "", "DataBaseChange.xml", Server)
            End Select
        End If

        Return strServerName

    End Function


End Class
