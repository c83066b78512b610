' Appends single lines of Shift_JIS text to a file. Once the file passes 100 MB, WriteText deletes
' it before writing, while WriteText2 moves on to numbered files such as name(1).ext in the same
' folder when the file passes a limit. Both swallow every exception, so a failed write drops the
' line without notice.
Imports System.IO

''' <summary>
''' テキスト出力クラス
''' </summary>
''' <remarks></remarks>
Public Class TextOutPut
#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        '処理なし
    End Sub
#End Region

    ''' <summary>
    ''' デフォルトのCSV追加出力
    ''' </summary>
    ''' <param name="strCsvText">出力文字列(1行文)</param>
    ''' <param name="strFilePath">出力ファイル名(フルパス)</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteText(ByVal strCsvText As String, ByVal strFilePath As String)

        Try
            If System.IO.File.Exists(strFilePath) Then
                Dim cFileInfo As New System.IO.FileInfo(strFilePath)

                Dim lngLen As Long = cFileInfo.Length
                ' A megabyte here is 1,000,000 bytes, so a file of 100,000,001 bytes or more is
                ' removed and the file restarts empty.
                Dim dblLen As Double = lngLen / 1000000

                If dblLen > 100 Then
                    System.IO.File.Delete(strFilePath)
                End If
            End If

            Dim sw As StreamWriter
            Dim ns As FileStream
            Dim ioFile As String
            ioFile = FreeFile()
            ' File.OpenWrite opens an existing file without truncating it and positions at its
            ' start, so the seek to the end below is what turns the write into an append.
            ns = File.OpenWrite(strFilePath)

            '書き込むファイルが既に存在している場合は、末尾に追記する
            sw = New StreamWriter(ns, System.Text.Encoding.GetEncoding("Shift_JIS"))

            '書き込む
            sw.BaseStream.Seek(0, SeekOrigin.End)
            sw.WriteLine(strCsvText)
            ' Only the FileStream is closed and the writer is not disposed, so this Flush is what
            ' pushes the buffered line into the stream.
            sw.Flush()
            '閉じる
            ns.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ファイル容量オーバーチェック付きの出力
    ''' </summary>
    ''' <param name="strCsvText">出力文字列(1行文)</param>
    ''' <param name="strFilePath">出力ファイル名(フルパス)</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteText2(ByVal strCsvText As String, ByVal strFilePath As String, Optional ByVal decMaxMB As Decimal = 100)
        Try
            Dim strNewFilePath As String = ""
            If System.IO.File.Exists(strFilePath) Then
                Dim cFileInfo As New System.IO.FileInfo(strFilePath)
                ' The Double quotient is rounded to a Long, so with the default limit of 100
                ' rollover starts above 100.5 MB: 100,500,000 bytes rounds to 100 and stays, while
                ' 100,500,001 rounds to 101.
                Dim intMB As Long = cFileInfo.Length / 1000000
                If intMB > decMaxMB Then
                    Dim strFileDir As String = System.IO.Path.GetDirectoryName(strFilePath)
                    Dim strFileName As String = System.IO.Path.GetFileNameWithoutExtension(strFilePath)
                    Dim strExt As String = System.IO.Path.GetExtension(strFilePath)
                    ' Tries name(1) through name(100) in order and takes the first one that is
                    ' missing or not over the limit. Example: if log.txt and log(1).txt are over
                    ' the limit and log(2).txt does not exist, the line goes to log(2).txt. If all
                    ' hundred are over the limit, the path stays empty, OpenWrite throws and the
                    ' line is lost.
                    For ii As Integer = 1 To 100
                        Dim strPath As String = strFileDir & "\" & strFileName & "(" & ii & ")" & strExt
                        If System.IO.File.Exists(strPath) Then
                            Dim cFileInfo2 As New System.IO.FileInfo(strPath)
                            Dim intMB2 As Long = cFileInfo2.Length / 1000000
                            If intMB2 > decMaxMB Then
                                Continue For
                            Else
                                strNewFilePath = strPath
                                Exit For
                            End If
                        Else
                            strNewFilePath = strPath
                            Exit For
                        End If
                    Next
                Else
                    strNewFilePath = strFilePath
                End If
            Else
                strNewFilePath = strFilePath
            End If


            Dim sw As StreamWriter
            Dim ns As FileStream
            Dim ioFile As String
            ioFile = FreeFile()
            ' Appends the line to the chosen path in the same way WriteText does.
            ns = File.OpenWrite(strNewFilePath)

            '書き込むファイルが既に存在している場合は、末尾に追記する
            sw = New StreamWriter(ns, System.Text.Encoding.GetEncoding("Shift_JIS"))

            '書き込む
            sw.BaseStream.Seek(0, SeekOrigin.End)
            sw.WriteLine(strCsvText)
            sw.Flush()
            '閉じる
            ns.Close()
        Catch ex As Exception

        End Try

    End Sub

End Class
