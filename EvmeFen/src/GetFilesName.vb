' Lists every file under a root folder whose name matches a search pattern. It recurses through
' each subfolder and returns the full paths in one array. The files in a folder come before the
' files found in its subfolders.
Imports System.IO

''' <summary>
''' GetFilesName
''' </summary>
Public Class GetFilesName

    ''' <summary>
    ''' ファイル名を取得
    ''' </summary>
    ''' <param name="stRootPath">ルートフォルダー</param>
    ''' <param name="stPattern">ファイルパタン</param>
    Public Shared Function GetFilesMostDeep(ByVal stRootPath As String, ByVal stPattern As String) As String()

        'ファイル名
        Dim stFilePath As String
        'フォルダー名
        Dim stDirPath As String
        Dim stFilesMostDeep As String()

        'filePthコレクション
        Dim oSc As New System.Collections.Specialized.StringCollection

        ' ファイルを指定パタンから抽出する
        For Each stFilePath In Directory.GetFiles(stRootPath, stPattern)
            ' ファイル名をコレクションに加える。
            oSc.Add(stFilePath)
        Next

        'フォルダを指定パタンから抓取る
        For Each stDirPath In Directory.GetDirectories(stRootPath)
            '再帰の手段

            stFilesMostDeep = GetFilesMostDeep(stDirPath, stPattern)

            If Not stFilesMostDeep Is Nothing Then
                ' ファイル名をコレクションに加える。
                oSc.AddRange(stFilesMostDeep)
            End If

        Next

        ' When nothing is found, Count-1 is -1, which declares an empty array rather than Nothing.
        Dim stFilesPath(oSc.Count - 1) As String
        '文字列コレクションを配列にコンバートし返す。
        oSc.CopyTo(stFilesPath, 0)
        Return stFilesPath

    End Function

End Class
