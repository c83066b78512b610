' Shows an Open File dialog preset with the caller's directory, file name, filter and filter
' index. It returns the selected full path, or an empty string unless the user confirms with OK.
' The dialog requires the chosen file and path to exist. All four arguments are ByRef but only
' read, so the caller's variables stay unchanged.
Imports System
Imports System.Windows.Forms

Namespace UI
Public Class OpenfileCommon

    ''' <summary>
    ''' 1.「ファイルを開く」操作で使用するダイアログのプロパティを設定する
    ''' 2.動的にダイアログを生成し、ファイル選択が行われた場合はそのダイアログから必要な
    '''   プロパティをとって返却、キャンセルが操作された場合は空文字を返却する
    ''' </summary>
    ''' <param name="BaseFile">ファイル名を返却する</param>
    ''' <returns>ファイル
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function OpenDialogSettings(ByRef BaseDirect As String, _
                                              ByRef BaseFile As String, _
                                              ByRef BaseFilter As String, _
                                              ByRef BaseFilterIndex As Integer) As String

        '以下の例のように、ファイルダイアログのプロパティを設定したメソッドを使用する
        Dim fileDia As New OpenFileDialog

        fileDia.FileName = BaseFile

        '初期表示するフォルダ指定ダイアログが開かれる時のディレクトリ
        fileDia.InitialDirectory = BaseDirect

        'ファイルフィルタ*.txt ファイルシートを選択出来るフィルタ
        fileDia.Filter = BaseFilter

        'ファイルフィルタインデックスファイルフィルタで選択されている初期インデックス
        fileDia.FilterIndex = BaseFilterIndex

        'ファイルダイアログのタイトル
        fileDia.Title = "ファイルを選択してください"

        'ダイアログの前回選択のフォルダを保持させる
        fileDia.RestoreDirectory = True

        '存在しないファイルを指定された場合に警告を表示する
        fileDia.CheckFileExists = True

        '存在しないパスを指定された場合に警告を表示する
        fileDia.CheckPathExists = True

        '処理対象ファイル名返却値
        Dim okFileName As String

        'ダイアログボックスを表示して、結果を返す
        If fileDia.ShowDialog() = DialogResult.OK Then
            ' FileName now holds the full path of the chosen file, not just the name passed in as
            ' BaseFile.
            okFileName = fileDia.FileName
        Else
            okFileName = ""
        End If

        Return okFileName

    End Function
End Class
End Namespace
