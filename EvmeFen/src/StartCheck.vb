''' <summary>
''' 起動チェッククラス
''' </summary>
''' <remarks></remarks>
Public Class StartCheck
    ''' <summary>
    ''' プロセスチェック処理
    ''' </summary>
    ''' <param name="execProcName">実行プロセス名</param>
    ''' <returns>true　処理起動中  false  処理未起動</returns>
    ''' <remarks></remarks>
    Public Shared Function IsProcess(ByVal execProcName As String) As Boolean
        Dim ret As Boolean = False
        For Each proc As Process In System.Diagnostics.Process.GetProcesses()
            ' Exact, case-sensitive match on ProcessName, which has no .exe extension, so the bare
            ' name must be passed.
            Try
                If execProcName.Equals(proc.ProcessName) Then
                    ret = True
                    Exit For
                End If
            Catch ex As InvalidOperationException
                ' Mono reads the name after the list is taken: a process that has exited since is skipped.
            End Try
        Next
        ' The user is told here, before False is returned.
        If ret = False Then
            DialogBox.ShowDialogMessage(execProcName + "は起動していません。", MessageBoxIcon.Error, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, "")
        End If
        Return ret
    End Function
End Class
