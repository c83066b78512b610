' Writes messages to the application log through My.Application.Log at fixed trace levels. Trace
' maps to Verbose and Infomation to Information, while Warning, Error and Critical map to their
' own levels. Each of those last three also has an Exception overload, which CreateLoggingMessage
' first turns into a sectioned text before it is written.
Imports System.Diagnostics

''' <summary>ログに出力する汎用クラス</summary>
Public Class Logging

    ''' <summary>
    ''' Private so callers use only the shared helpers and never create an instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>例外から詳細情報を含むログメッセージを作成する</summary>
    ''' <param name="ex">出力対象の例外</param>
    ''' <returns>詳細な例外情報を含むログ文字列</returns>
    ''' <remarks>
    ''' ここから必要な部分だけを切り出してトレースログでいい
    ''' 現状ではすべての項目を出力する
    ''' セキュリティ上の制約があるため<paramref name="ex">StackTrace</paramref>の
    ''' 内容はあまり外部に公開できないかも
    ''' </remarks>
    Private Shared Function CreateLoggingMessage(ByRef ex As Exception) As String

        ' Builds labelled sections for Message, Source and StackTrace, each header and value on
        ' its own line with a blank line between sections. Only these three properties of the
        ' given exception are read.
        Dim lstrMessage As String = String.Empty

        lstrMessage &= "【Message】" & vbCrLf & ex.Message & vbCrLf & vbCrLf
        lstrMessage &= "【Source】" & vbCrLf & ex.Source & vbCrLf & vbCrLf
        lstrMessage &= "【StackTrace】" & vbCrLf & ex.StackTrace & vbCrLf

        Return lstrMessage

    End Function

#Region " 通常のログメッセージのヘルパーメソッド "

    Public Shared Sub Trace(ByVal Msg As String)

        My.Application.Log.WriteEntry(Msg, TraceEventType.Verbose)

    End Sub

    Public Shared Sub Infomation(ByVal Msg As String)

        My.Application.Log.WriteEntry(Msg, TraceEventType.Information)

    End Sub

    Public Shared Sub Warning(ByVal Msg As String)

        My.Application.Log.WriteEntry(Msg, TraceEventType.Warning)

    End Sub

    Public Shared Sub Warning(ByVal ex As Exception)

        My.Application.Log.WriteEntry(CreateLoggingMessage(ex), TraceEventType.Warning)

    End Sub

    Public Shared Sub [Error](ByVal Msg As String)

        My.Application.Log.WriteEntry(Msg, TraceEventType.Error)

    End Sub

    Public Shared Sub [Error](ByVal ex As Exception)

        My.Application.Log.WriteEntry(CreateLoggingMessage(ex), TraceEventType.Error)

    End Sub

    Public Shared Sub Critical(ByVal Msg As String)

        My.Application.Log.WriteEntry(Msg, TraceEventType.Critical)

    End Sub

    Public Shared Sub Critical(ByVal ex As Exception)

        My.Application.Log.WriteEntry(CreateLoggingMessage(ex), TraceEventType.Critical)

    End Sub

#End Region

End Class
