' Shows a Save File dialog preset with the caller's directory, file name, filter and filter index.
' It returns the chosen full path, or an empty string unless OK is pressed. The file need not
' exist, but choosing an existing one first asks whether to overwrite it. The ByRef arguments are
' only read.
Imports System
Imports System.Windows.Forms

Namespace UI
Public Class SavefileCommon

    ''' <summary>
    ''' 1.「ファイルを保存する」操作で使用するダイアログのプロパティを設定する
    ''' 2.動的にダイアログを生成し、ファイル選択が行われた場合はそのダイアログから必要な
    '''   プロパティをとって返却、キャンセルが操作された場合は空文字を返却する
    ''' </summary>
    ''' <param name="BaseFile">ファイル名を返却する</param>
    ''' <returns>ファイル
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function SaveDialogSettings(ByRef BaseDirect As String, _
                                              ByRef BaseFile As String, _
                                              ByRef BaseFilter As String, _
                                              ByRef BaseFilterIndex As Integer) As String

        Dim fileDia As New SaveFileDialog

        fileDia.FileName = BaseFile
        '初期表示するフォルダ指定ダイアログが開かれる時のディレクトリ
        fileDia.InitialDirectory = BaseDirect

        'ファイルフィルタ*.txt ファイルシートを選択出来るフィルタ
        fileDia.Filter = BaseFilter

        'ファイルフィルタインデックスファイルフィルタで選択されている初期インデックス
        fileDia.FilterIndex = BaseFilterIndex

        'ファイルダイアログのタイトル
        fileDia.Title = "保存先のファイルを選択してください"

        'ダイアログの前回選択のフォルダを保持させる
        fileDia.RestoreDirectory = True

        '存在しないパスを指定された場合に警告を表示する
        fileDia.CheckPathExists = True

        'ファイルが既に存在する場合、上書きするかを警告するメッセージボックスを表示する
        fileDia.OverwritePrompt = True


        Dim okFileName As String

        'ダイアログボックスを表示して、結果を返す
        If fileDia.ShowDialog() = DialogResult.OK Then
            ' Nothing is written here; the caller gets only the path and must create or replace
            ' the file itself.
            okFileName = fileDia.FileName
        Else
            okFileName = ""
        End If

        Return okFileName

    End Function

End Class
End Namespace
