''' <summary>
''' DialogBox表示する機能
''' </summary>
Public Class DialogBox

    ''' <summary>
    ''' A private constructor stops instances from being created; only the Shared overloads are
    ''' used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' DialogBoxを表示する機能
    ''' </summary>
    ''' <param name="msg">[string]のDialogBoxに表記する内容</param>
    ''' <param name="msgIcon">[MessageBoxIcon]のDialogBoxに表記する内容変更可能</param>
    ''' <param name="msgType">[MessageBoxButtons]のDialogBoxに表記するコントロールボタンを変える事。</param>
    ''' <param name="defaultButton">[MessageBoxDefaultButton]のDialogBoxのデフォルトでOKボタン選択状態の事。</param>
    ''' <param name="strCaption">[string]のDialogBoxのタイトルバーを表示されますの事。</param>
    Public Shared Function ShowDialogMessage(ByVal msg As String, _
                                             Optional ByVal msgIcon As MessageBoxIcon = MessageBoxIcon.Asterisk, _
                                             Optional ByVal msgType As MessageBoxButtons = MessageBoxButtons.OK, _
                                             Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                                             Optional ByVal strCaption As String = "") As DialogResult

        ' VB treats a Nothing caption as equal to "", so Nothing also gets a default caption
        ' chosen from the icon. MessageBoxIcon.Error and Stop share the value of Hand, Warning
        ' shares Exclamation, and Information shares Asterisk. Those icons therefore reach the
        ' matching Case, and the exception overloads get the error caption. None and any other
        ' value fall to Case Else.
        If strCaption = "" Then
            Select Case msgIcon
                Case MessageBoxIcon.Question
                    strCaption = "選択"
                Case MessageBoxIcon.Hand
                    strCaption = "エラー"
                Case MessageBoxIcon.Exclamation
                    strCaption = "警告"
                Case MessageBoxIcon.Asterisk
                    strCaption = "情報"
                Case Else
                    strCaption = "その他"
            End Select
        End If

        ' ServiceNotification makes the box appear on the active desktop even with no owner
        ' window.
        Return MessageBox.Show(msg, _
                               strCaption, _
                               msgType, _
                               msgIcon, _
                               defaultButton, _
                               MessageBoxOptions.ServiceNotification)

    End Function

    ''' <summary>
    ''' DialogBoxを表示する
    ''' </summary>
    ''' <param name="ex">[System.Exception]例外オブジェクト</param>
    ''' <remarks>例外の内容をDialogBoxに表記する</remarks>
    Public Shared Function ShowDialogMessage(ByVal ex As Exception) As DialogResult

        Dim msg As String = String.Empty
        ' The message is a fixed notice, a blank line, the exception message, a blank line and
        ' then the stack trace. The parts are joined with LF only.
        msg = "予期せぬエラーが発生しました。開発元にお知らせください"
        msg = msg & vbLf & vbLf
        msg = msg & "【エラー内容】" & vbLf & ex.Message & vbLf & vbLf
        msg = msg & "【スタックトレース】" & vbLf & ex.StackTrace()

        ' The Error icon takes the Hand branch above, so the dialog gets the error caption with
        ' only an OK button.
        Return ShowDialogMessage(msg, MessageBoxIcon.Error)

    End Function

    ''' <summary>
    ''' DialogBoxを表示する
    ''' </summary>
    ''' <param name="ex">[System.Exception]例外オブジェクト</param>
    ''' <param name="extramessage">エクストラメッセージ</param>
    ''' <remarks>例外の内容をDialogBoxに表記する</remarks>
    Public Shared Function ShowDialogMessage(ByVal ex As Exception _
                                             , ByVal extramessage As String) As DialogResult

        Dim msg As String = String.Empty
        ' The caller's text comes first, followed by a separator line, so it stays visible above
        ' the exception details.
        msg = extramessage & vbLf & "――――――――" & vbLf & vbLf
        msg = msg & "エラーが発生しました。開発元にお知らせください" & vbLf & vbLf
        msg = msg & "【エラー内容】" & vbLf & ex.Message & vbLf & vbLf
        msg = msg & "【スタックトレース】" & vbLf & ex.StackTrace()

        ' This overload builds the same layout as the one above, with a slightly shorter fixed
        ' notice.
        Return ShowDialogMessage(msg, MessageBoxIcon.Error)

    End Function

End Class
