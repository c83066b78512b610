' Business rules for a second master list, read and written through
' dbaHyoshiToroku_ShiharaiJyoken, with a new data-access object created for each data call and
' disposed before that call returns. Both list readers copy the fetched DataTable into a clone,
' and SelectListData2 retypes eight of the clone's columns before any rows are copied. DeleteData,
' DeleteData2 and RegistData open their own connection and ReadCommitted transaction, and hand it
' to a data-access call for every entityMast in the supplied lists. They commit only when every
' call has succeeded. No fields are kept, so the methods can be called in any order.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA

Namespace BR
Public Class brHyoshiToroku_ShiharaiJyoken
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
        ' The Using block disposes the data-access object on every exit, including the early
        ' Nothing return.
        Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
            Dim dtData As DataTable = oDba.SelectListData()
            ' A Nothing from the data-access layer goes straight back to the caller and does not
            ' become an empty table.
            If IsNothing(dtData) Then
                Return Nothing
            End If
            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' ImportRow brings over each row's values and row state, so the returned table is
                ' separate from the fetched one. An empty result gives an empty table with the
                ' same columns.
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
        Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
            ' All eight filter values go to the data-access layer as given, with no checking here.
            Dim dtData As DataTable = oDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dtData) Then
                Return Nothing
            End If

            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' 列名設定
            dtSelectData.Columns(0).DataType = Type.GetType("System.String")    '登録者
            ' DataType may only be changed while a table holds no rows, which is why the clone is
            ' retyped before the import loop. The fetched table needs at least eight columns so
            ' that indexes 0 to 7 exist.
            dtSelectData.Columns(1).DataType = Type.GetType("System.String")    '%KoshinbiTorokubiWek削除名称
            dtSelectData.Columns(2).DataType = Type.GetType("System.String")    '編集ボタン
            ' Column 3 alone becomes Int32, so whatever is imported into it must convert to an
            ' integer.
            dtSelectData.Columns(3).DataType = Type.GetType("System.Int32")    'CheckBox
            dtSelectData.Columns(4).DataType = Type.GetType("System.String")    '支払条件内部コード
            dtSelectData.Columns(5).DataType = Type.GetType("System.String")    '支払条件区分
            dtSelectData.Columns(6).DataType = Type.GetType("System.String")    '支払条件名称
            dtSelectData.Columns(7).DataType = Type.GetType("System.String")    '支払条件名称略称
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' Copying happens after the retyping, so imported values take the new column
                ' types.
                dtSelectData.ImportRow(drSelectData)
            Next
            Return dtSelectData
        End Using
    End Function
#End Region

#Region "データ削除"
    ''' <summary>
    ''' 支払条件マスター Delete
    ''' </summary>
    ''' <param name="delArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Both variables start as Nothing so Catch and Finally know how far setup reached. When
        ' GetConnection or Open throws, oTran is still Nothing and rollback is skipped.
        Dim oConn As IDbConnection = Nothing
        Dim oTran As IDbTransaction = Nothing
        Try
            oConn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            oConn.Open()
            ' One transaction covers the whole delete list, so the list is applied all-or-nothing.
            oTran = oConn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
                ' Elements of delArray are cast to entityMast, and any other type throws and rolls
                ' back earlier deletes. An empty list commits nothing and returns True.
                For Each meisyo As entityMast In delArray
                    oDba.Delete(oTran, meisyo)
                Next
            End Using
            ' The data-access object was disposed at End Using; this method still owns the
            ' transaction and connection.
            oTran.Commit()
            ' True is the only return value, and failures surface as the rethrown exception.
            Return True
        Catch exp As Exception
            If Not IsNothing(oTran) Then
                ' Rollback reverts every Delete already issued in the loop.
                oTran.Rollback()
            End If
            EvmeFen.Logging.Error(exp)
            ' A bare Throw rethrows after logging and keeps the original stack trace.
            Throw
        Finally
            If Not IsNothing(oTran) Then
                ' The transaction is disposed first, then the connection under it.
                oTran.Dispose()
            End If
            If Not IsNothing(oConn) Then
                oConn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 支払条件マスター 復活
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
            Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
                For Each meisyo As entityMast In delArray
                    ' This follows the DeleteData transaction pattern, but sends each entity to
                    ' Delete2; one failure rolls back every item.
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
    ''' 支払条件マスター　Insert Update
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
            Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
                ' Every insert from regArray is sent before any update from updArray, inside one
                ' transaction, so an error anywhere rolls back both lists.
                For Each daikubun As entityMast In regArray
                    oDba.Insert(oTran, daikubun)
                Next
                ' With an empty updArray the inserts still commit, and with an empty regArray the
                ' updates still commit.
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

        Using oDba As New dbaHyoshiToroku_ShiharaiJyoken
            ' Whatever SelectUserData returns for Meisyo, Nothing included, is what the caller
            ' receives.
            UserEntity = oDba.SelectUserData(Meisyo)
        End Using

        Return UserEntity
    End Function

#End Region

End Class
End Namespace
