' Business rules for a third master list, read and written through dbaHyoshiToroku_TokkiJikou01,
' with a new data-access object created for each data call and disposed before that call returns.
' The list readers copy the fetched DataTable into a clone, and SelectListData2 retypes eight of
' the clone's columns before rows are copied in. DeleteData, DeleteData2 and RegistData each open
' a connection and a ReadCommitted transaction, then pass it to a data-access call for every
' entityMast in the given lists. They commit only after every call has succeeded. The class keeps
' no fields, so its methods have no required call order.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA

Namespace BR
Public Class brHyoshiToroku_TokkiJikou01
    Inherits MelleRa.BR.BaseBusinessRule

#Region " New"
    Sub New()

    End Sub
#End Region

#Region "初期処理"


    ''' <summary>
    ''' systemConfig.xmlへの接続情報追加（上書き）
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#End Region


#Region " データ抽出"
    ''' <summary>
    ''' リストの初期データを抽出
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        ' Leaving the Using block disposes the data-access object, whether through the Nothing
        ' return or the normal one.
        Using oDba As New dbaHyoshiToroku_TokkiJikou01
            Dim dtData As DataTable = oDba.SelectListData()
            ' A Nothing result is returned to the caller as is, not replaced by an empty table.
            If IsNothing(dtData) Then
                Return Nothing
            End If
            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' ImportRow copies values and row state, so the caller gets a table separate from
                ' the fetched one. Zero fetched rows yield an empty table with the same columns.
                dtSelectData.ImportRow(drSelectData)
            Next

            Return dtSelectData
        End Using
    End Function

    ''' <summary>
    ''' リストの初期データを抽出
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String _
                                        , ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String _
                                        , ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using oDba As New dbaHyoshiToroku_TokkiJikou01
            ' The eight filters pass through unchanged; no checking is done at this level.
            Dim dtData As DataTable = oDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dtData) Then
                Return Nothing
            End If

            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' 列名設定
            dtSelectData.Columns(0).DataType = Type.GetType("System.String")    '登録者
            ' A column's DataType can be changed only while its table has no rows, so all retyping
            ' happens on the empty clone before the loop. The fetched table must supply at least
            ' eight columns for indexes 0 to 7.
            dtSelectData.Columns(1).DataType = Type.GetType("System.String")    '%KoshinbiTorokubiWek削除名称
            dtSelectData.Columns(2).DataType = Type.GetType("System.String")    '編集ボタン
            ' Only column 3 becomes Int32, so values imported there must convert to an integer.
            dtSelectData.Columns(3).DataType = Type.GetType("System.Int32")    'CheckBox
            dtSelectData.Columns(4).DataType = Type.GetType("System.String")    '特記事項1内部コード
            dtSelectData.Columns(5).DataType = Type.GetType("System.String")    '特記事項１区分
            dtSelectData.Columns(6).DataType = Type.GetType("System.String")    '特記事項１名称
            dtSelectData.Columns(7).DataType = Type.GetType("System.String")    '特記事項1名称カナ
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' Rows are imported after the retyping, so they take on the new column types.
                dtSelectData.ImportRow(drSelectData)
            Next
            Return dtSelectData
        End Using
    End Function
#End Region

#Region "データ削除"
    ''' <summary>
    ''' 特記事項1マスター Delete
    ''' </summary>
    ''' <param name="delArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Starting both as Nothing lets Catch and Finally see how far setup got. If GetConnection
        ' or Open fails, oTran is still Nothing and no rollback happens.
        Dim oConn As IDbConnection = Nothing
        Dim oTran As IDbTransaction = Nothing
        Try
            oConn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            oConn.Open()
            ' A single transaction spans the whole list, making the deletes all-or-nothing.
            oTran = oConn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using oDba As New dbaHyoshiToroku_TokkiJikou01
                ' Each element is cast to entityMast, and a wrong type throws and rolls back prior
                ' deletes. An empty delArray commits nothing and returns True.
                For Each meisyo As entityMast In delArray
                    oDba.Delete(oTran, meisyo)
                Next
            End Using
            ' End Using has already disposed the data-access object; the transaction and
            ' connection remain this method's to close.
            oTran.Commit()
            ' The method returns only True and reports failure through the rethrown exception.
            Return True
        Catch exp As Exception
            If Not IsNothing(oTran) Then
                ' Rollback cancels all Deletes issued so far in the loop.
                oTran.Rollback()
            End If
            EvmeFen.Logging.Error(exp)
            ' A bare Throw rethrows after logging and keeps the original stack trace.
            Throw
        Finally
            If Not IsNothing(oTran) Then
                ' The transaction is released before its connection.
                oTran.Dispose()
            End If
            If Not IsNothing(oConn) Then
                oConn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 特記事項1マスター 復活
    ''' </summary>
    ''' <param name="delArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim oConn As IDbConnection = Nothing
        Dim oTran As IDbTransaction = Nothing
        Try
            oConn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            oConn.Open()
            oTran = oConn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using oDba As New dbaHyoshiToroku_TokkiJikou01
                For Each meisyo As entityMast In delArray
                    ' This has the same shape as DeleteData but calls Delete2 for each entity; any
                    ' failure rolls back the full list.
                    oDba.Delete2(oTran, meisyo)
                Next
            End Using
            oTran.Commit()
            Return True
        Catch exp As Exception
            If Not IsNothing(oTran) Then
                oTran.Rollback()
            End If
            EvmeFen.Logging.Error(exp)
            Throw
        Finally
            If Not IsNothing(oTran) Then
                oTran.Dispose()
            End If
            If Not IsNothing(oConn) Then
                oConn.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "データ登録"
    ''' <summary>
    ''' 特記事項1マスター　Insert Update
    ''' </summary>
    ''' <param name="regArray"></param>
    ''' <param name="updArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim oConn As IDbConnection = Nothing
        Dim oTran As IDbTransaction = Nothing
        Try
            oConn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            oConn.Open()
            oTran = oConn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using oDba As New dbaHyoshiToroku_TokkiJikou01
                ' Inserts from regArray all go out before updates from updArray, under one
                ' transaction, so a failure in either list undoes both.
                For Each daikubun As entityMast In regArray
                    oDba.Insert(oTran, daikubun)
                Next
                ' An empty updArray still commits the inserts, and an empty regArray still commits
                ' the updates.
                For Each daikubun As entityMast In updArray
                    oDba.Update(oTran, daikubun)
                Next
            End Using
            oTran.Commit()
            Return True
        Catch exp As Exception
            If Not IsNothing(oTran) Then
                oTran.Rollback()
            End If
            EvmeFen.Logging.Error(exp)
            Throw
        Finally
            If Not IsNothing(oTran) Then
                oTran.Dispose()
            End If
            If Not IsNothing(oConn) Then
                oConn.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "エンティティ取得"
    ''' <summary>
    ''' ユーザーエンティティ取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
        Dim UserEntity As New entityMast

        Using oDba As New dbaHyoshiToroku_TokkiJikou01
            ' The caller receives SelectUserData's result for Meisyo unchanged, including Nothing.
            UserEntity = oDba.SelectUserData(Meisyo)
        End Using

        Return UserEntity
    End Function

#End Region

End Class
End Namespace
