' Appends timestamped lines to a per-user text log in the local TeltavikDataService folder.
' WriteLog finds and creates that folder through this class's own GetCurrentDirAppData, then
' writes one Shift_JIS line per call.
Imports System.Text
Imports System.IO

Public Class txtOut

    Public Shared Sub WriteLog(path As String, strMsg As String)

        Dim strLogDir As String
        Dim strPATH As String = GetCurrentDirAppData("", "")

        Dim strNowTime As String = DateTime.Now.ToString() + "  "
        Dim UsermachineName As String = Environment.UserName + ":" + Environment.MachineName + "  "

        ' The folder path ends in "\", so GetDirectoryName returns the TeltavikDataService folder
        ' itself.
        strLogDir = System.IO.Path.GetDirectoryName(strPATH)

        If Directory.Exists(strLogDir) = False Then
            Directory.CreateDirectory(strLogDir)
        End If

        Dim strLogPath As String = strLogDir + "\" + Environment.UserName + "_Log.txt"

        ' True opens the file for appending and creates it if absent; each line holds the time,
        ' user:machine and the message, separated by two spaces and ended by CRLF.
        Dim sw As New StreamWriter(strLogPath, True, Encoding.GetEncoding("shift_jis"))
        sw.Write(strNowTime + UsermachineName + strMsg + vbCrLf)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Returns &lt;LocalAppData&gt;\TeltavikDataService\ plus optional AppName and DirName folders,
    ''' created if missing. The result ends with "\".
    ''' </summary>
    Public Shared Function GetCurrentDirAppData(ByVal AppName As String, Optional ByVal DirName As String = "") As String

        Dim AppData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim AppData1 As String = "\TeltavikDataService\"
        Dim StrRtn As String = String.Empty
        Dim stTmp As String = String.Empty

        StrRtn = AppData & AppData1

        ' AppData1 already ends in "\", so AppName "A" gives the string
        ' ...\TeltavikDataService\\A\.
        If AppName <> "" Then
            StrRtn = StrRtn & "\" & AppName & "\"
        End If

        If DirName <> "" Then
            StrRtn = StrRtn & "\" & DirName & "\"
        End If

        If Not System.IO.Directory.Exists(StrRtn) Then
            '指定フォルダが存在していない
            System.IO.Directory.CreateDirectory(StrRtn)
        Else
            '既存
        End If

        Return StrRtn

    End Function

End Class
