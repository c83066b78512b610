' On load, reads server credentials from DataBaseChange.xml, confirms the 外堀 database accepts
' them, then tests whether the third row of the 自動処理管理ファイル column listing still reads ﾊﾟﾀｰﾝ名称.
' That test sets the form's colour, label and button caption. The caption is the only state shared
' with the click handler, which either closes the form or renames the column.
Imports EvmeFen
Imports MelleRa
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmMain
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim dt As DataTable = Nothing
        Dim Condition = "0"
        Dim TransactionCode As Integer = 0
        Dim strNameP As String = ""
        Dim strNameO As String = ""

        'DBアップデートツールの固有情報を読み込む------------------
        'XmlNode  Condition指定なしで返される値は？　"0"
        Dim SeaverName As String = XmlManagement.Load_ConditionValue("", "", "Honmaru", "ServerName", "", "DataBaseChange.xml", Condition)
        Dim LoginID As String = XmlManagement.Load_ConditionValue("", "", "Honmaru", "LoginID", "", "DataBaseChange.xml", Condition)
        Dim Password As String = XmlManagement.Load_ConditionValue("", "", "Honmaru", "Password", "", "DataBaseChange.xml", Condition)
        '----------------------------------------------------------

        '固有の情報が読めないなら・・・という事はこのコードのDLLが無いはず・・・
        If SeaverName = "" Or LoginID = "" Or Password = "" Then
            Exit Sub
        End If

        '外堀への接続チェック
        If Not Utility.CechkDbConnection(SeaverName, "外堀", LoginID, Password) Then
            MessageBox.Show("外堀への接続に失敗しました", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '　ここから　処理
        TransactionCode = 1

        Try

            Using br As New SytaVan.BR.brSysobjects
                ' The lookup goes through brSysobjects, while the rename below builds its
                ' connection through MakingConnection.
                dt = br.SelectListData2("2", "自動処理管理ファイル", strNameP, strNameO)
            End Using

            Dim str As String = dt.Rows(2)("カラム名")
            Dim strName As String = "ﾊﾟﾀｰﾝ名称"

            ' String.Compare returns 0 only when the third row still holds the half-width name,
            ' for example "ﾊﾟﾀｰﾝ名称" against itself; a renamed column such as "パターン名称" gives a
            ' nonzero result and is shown as already updated.
            TransactionCode = String.Compare(str, strName)

        Catch ex As Exception
            MessageBox.Show("自動処理管理ファイル" & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TransactionCode = 0
        Finally

            ' If the lookup throws, TransactionCode is set to 0, so the form offers the update.
            If TransactionCode = 0 Then
                Me.BackColor = Color.DarkGreen
                Me.Label1.Text = "データベースは更新されていません" & vbNewLine & "更新ボタンを押して下さい"
                Me.btnUpdate.Text = "更　新"
            Else
                Me.BackColor = Color.SaddleBrown
                Me.Label1.Text = "データベースは更新済です！"
                Me.btnUpdate.Text = "閉じる"
            End If

        End Try

    End Sub

    Private Sub bntAct_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click

        ' The caption doubles as the mode flag, so any change to these strings must match the ones
        ' set in frmMain_Load.
        If Me.btnUpdate.Text = "閉じる" Then
            Me.Close()

        Else
            Dim Conn As New SqlConnection
            ' sp_rename changes the column name from half-width to full-width katakana, which is
            ' the change the load check detects.
            Dim strSQL1 As String = "EXEC sp_rename '自動処理管理ファイル.ﾊﾟﾀｰﾝ名称', 'パターン名称', 'COLUMN'  "

            Try
                Conn.ConnectionString = MakingConnection.ConnectionText("1", "外堀", "")

                Conn.Open()
                Dim cmd As New SqlCommand(strSQL1, Conn)
                Dim rows As Integer = cmd.ExecuteNonQuery()
                ' The closing state is set only after a successful rename; a failure is reported
                ' by the message box below.
                Me.BackColor = Color.Blue
                Me.Label1.Text = "データベースが更新されました！"
                Me.btnUpdate.Text = "閉じる"

            Catch ex As Exception
                MessageBox.Show("自動処理管理ファイル" & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' This Close also runs when Open failed, because closing a SqlConnection that was
                ' never opened does not throw.
                Conn.Close()
            End Try

        End If

    End Sub

End Class
