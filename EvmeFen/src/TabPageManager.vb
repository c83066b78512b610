' Records every tab page the control holds when the manager is built, each with a visibility flag.
' Pages are shown or hidden by clearing the control and re-adding the visible ones in their stored
' order. Pages added to the control after construction are not recorded, so the next change
' removes them.
Option Strict On

''' <summary>
''' タブページの管理クラス
''' </summary>
''' <remarks></remarks>
Public Class TabPageManager
    Private _tabPageInfos As TabPageInfo() = Nothing
    Private _tabControl As TabControl = Nothing

    Public Sub New(ByVal crl As TabControl)

        _tabControl = crl

        '■タブページを取得
        ReDim _tabPageInfos(_tabControl.TabPages.Count - 1)

        For i As Integer = 0 To _tabControl.TabPages.Count - 1
            _tabPageInfos(i) = New TabPageInfo(_tabControl.TabPages(i), True)
        Next

    End Sub

    ''' <summary>
    ''' タブページの表示状態を変更する
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="v"></param>
    ''' <remarks></remarks>
    Public Sub ChangeTabPageVisible(ByVal index As Integer,
                                    ByVal v As Boolean)
        '■現在と同じならば、何もしない
        If _tabPageInfos(index).Visible = v Then
            Return
        End If

        _tabPageInfos(index).Visible = v
        '■現在のページをクリア
        _tabControl.SuspendLayout()
        ' Rebuilding from the stored array puts a page that is shown again back in its original
        ' position.
        _tabControl.TabPages.Clear()

        '■条件に合うページを表示
        For i = 0 To _tabPageInfos.Length - 1
            If _tabPageInfos(i).Visible Then
                _tabControl.TabPages.Add(_tabPageInfos(i).TabPage)
            End If
        Next
        _tabControl.ResumeLayout()

    End Sub

    Private Class TabPageInfo
        Public TabPage As TabPage
        Public Visible As Boolean
        Public Sub New(ByVal page As TabPage, ByVal v As Boolean)
            Me.TabPage = page
            Me.Visible = v
        End Sub
    End Class

End Class
