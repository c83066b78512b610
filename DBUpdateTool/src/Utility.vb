' Checks whether a SQL Server database accepts a login by opening and closing a short-lived
' connection, and turns a data-row value that may be DBNull into a string. Both are shared
' functions, hold no state, and can be called in any order.
Imports System.Data.SqlClient

Public Class Utility

    '**************************************************
    '*　機能：DB接続可否確認
    '*　引数：
    '*     　SeaverName ：サーバー名（操作するサーバー）
    '*     　DatabaseName：データベース名（操作するデータベース）
    '*     　LoginID 　 ：ログインID
    '*     　PassWord 　：パスワード
    '*　戻値：True　：接続OK　　False：接続失敗
    '**************************************************
    Public Shared Function CechkDbConnection(ByVal strSeaverName As String, ByVal strDabaseName As String, ByVal strID As String, ByVal strPassWord As String) As Boolean

        Dim retConn As Boolean      'return Value
        Dim ConnectionText As String = String.Empty
        Dim sqlConn_Dis As SqlConnection
        Dim sqlConn As SqlConnection

        ' VB string equality treats Nothing as "", so a Nothing argument also returns False here
        ' without attempting a connection.
        If strDabaseName = "" Or strSeaverName = "" Or strID = "" Or strPassWord = "" Then
            Return False
        End If

        '接続文字列の設定------------------------------
        ConnectionText = ConnectionText + "Data Source         =" + strSeaverName + ";"
        ConnectionText = ConnectionText + "User ID             =" + strID + ";"
        ConnectionText = ConnectionText + "Password            =" + strPassWord + ";"
        ConnectionText = ConnectionText + "Initial Catalog     =" + strDabaseName + ";"
        ConnectionText = ConnectionText + "Integrated Security = False;"
        ' The three-second timeout bounds how long an unreachable server can block the caller
        ' before Open throws.
        ConnectionText = ConnectionText + "Connection Timeout  = 3;"    'Time Out:3秒
        '----------------------------------------------
        sqlConn_Dis = New SqlConnection(ConnectionText)
        sqlConn = New SqlConnection(ConnectionText)

        ' Any exception from Open, such as a bad login, a missing database or a timeout, is
        ' reported as False rather than propagated.
        Try

            sqlConn.Open()      'データベースの接続を開きます。
            sqlConn.Close()     '接続を閉じます。
            sqlConn.Dispose()   '閉じている接続を破棄します。
            retConn = True     '接続できた

        Catch ex As Exception

            sqlConn.Dispose()   '閉じている接続を破棄します。
            retConn = False     '接続できない

        End Try

        Return retConn

    End Function


    'DBRow[ ]から取得したデータをString型で返す-------------------------
    Public Shared Function ConvString(ByVal objTarget As Object, Optional ByVal strMoji As String = "") As String

        Dim tmp As String = ""

        ' For example, ConvString(DBNull.Value, "-") returns "-", while ConvString(5) returns "5".
        If IsDBNull(objTarget) Then
            tmp = strMoji
        Else
            tmp = objTarget.ToString
        End If

        Return tmp

    End Function

End Class
