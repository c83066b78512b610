' Returns True when the named file exists and False otherwise. With OpFlg "9" an existing file is
' deleted before True is returned, so True means only that it existed.
Namespace UI
Public Class FileExistsCommon
    Public Shared Function FileExistsOrOperation(ByRef fileName As String, _
                                                 Optional ByVal OpFlg As String = "0") As Boolean

        'ファイル存在時
        If System.IO.File.Exists(fileName) Then
            'ファイル処理
            Select Case OpFlg
                '上書き
                Case "9"
                    System.IO.File.Delete(fileName)
                Case Else
            End Select
            Return True
        Else
            'ファイルなし時
            Return False
        End If

    End Function

End Class
End Namespace
