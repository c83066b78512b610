' Shows a folder picker rooted at the desktop, with C:\ preselected and new folders allowed, and
' returns the chosen path.
Imports System
Imports System.Windows.Forms

Namespace UI
Public Class GetFolderCommon
    Public Shared Function GetFolderSettings() As String
        'FolderBrowserDialogクラスのインスタンスを作成
        Dim fbd As New FolderBrowserDialog()

        'ダイアログボックスに指定する説明文
        fbd.Description = "フォルダを指定してください。"

        'フォルダツリー上で初期に選択されているパスを指定
        'デスクトップが選択されているようにする
        fbd.RootFolder = Environment.SpecialFolder.Desktop

        'はじめに選択されるパス
        fbd.SelectedPath = "C:\"

        '新しいフォルダを作成するボタンを表示する
        fbd.ShowNewFolderButton = True

        'ダイアログを表示
        'OKボタンがクリックされたとき
        Dim strOCDset As String

        ' Any result other than OK, such as Cancel or closing the dialog, gives an empty string.
        If fbd.ShowDialog() = DialogResult.OK Then
            strOCDset = fbd.SelectedPath
        Else
            strOCDset = ""
        End If

        Return strOCDset

    End Function
End Class
End Namespace
