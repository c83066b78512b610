' Business rules for one master list, read and written through dbaHyoshiToroku_SekouBasyo, with a
' new data-access object opened for each data call and disposed before that call returns. The two
' list readers copy the fetched DataTable into a clone, and SelectListData2 also retypes eight
' columns of that clone before copying the rows in. DeleteData, DeleteData2 and RegistData each
' open their own connection and ReadCommitted transaction, and pass that transaction to a
' data-access call for every entityMast in the given lists. They commit only after all of those
' calls succeed. The class holds no fields, so its methods need no particular call order.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA

Namespace BR
Public Class brHyoshiToroku_SekouBasyo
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
        ' The data-access object is disposed when this block exits, both on the early Nothing
        ' return and on the return of the copy.
        Using oDba As New dbaHyoshiToroku_SekouBasyo
            Dim dtData As DataTable = oDba.SelectListData()
            ' A Nothing result from the data-access layer is passed straight through to the caller
            ' and is not turned into an empty table.
            If IsNothing(dtData) Then
                Return Nothing
            End If
            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' ImportRow copies each row's values and row state into the clone, so the caller
                ' gets a table separate from the one the data-access layer returned. With zero
                ' rows the result is an empty table with the same columns.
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
        Using oDba As New dbaHyoshiToroku_SekouBasyo
            ' All eight filters are forwarded unchanged; this method does not check them.
            Dim dtData As DataTable = oDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dtData) Then
                Return Nothing
            End If

            ' データテーブルのクローンの作成
            Dim dtSelectData As DataTable = dtData.Clone()
            ' 列名設定
            dtSelectData.Columns(0).DataType = Type.GetType("System.String")    '登録者
            ' DataType can only be changed while the clone still has no rows, so every column is
            ' retyped before the import loop. The fetched table must have at least eight columns
            ' for indexes 0 to 7 to exist.
            dtSelectData.Columns(1).DataType = Type.GetType("System.String")    '%KoshinbiTorokubiWek削除名称
            dtSelectData.Columns(2).DataType = Type.GetType("System.String")    '編集ボタン
            ' Column 3 is the one column turned into Int32, so values imported into it must be
            ' convertible to an integer.
            dtSelectData.Columns(3).DataType = Type.GetType("System.Int32")    'CheckBox
            dtSelectData.Columns(4).DataType = Type.GetType("System.String")    '施工場所内部コード
            dtSelectData.Columns(5).DataType = Type.GetType("System.String")    '施工場所区分
            dtSelectData.Columns(6).DataType = Type.GetType("System.String")    '施工場所名称
            dtSelectData.Columns(7).DataType = Type.GetType("System.String")    '施工場所名称カナ
            ' ロー全体を取得
            For Each drSelectData As DataRow In dtData.Rows
                ' Rows are copied only after the retyping, so their values land in the new column
                ' types.
                dtSelectData.ImportRow(drSelectData)
            Next
            Return dtSelectData
        End Using
    End Function
#End Region

#Region "データ削除"
    ''' <summary>
    ''' 施工場所マスター Delete
    ''' </summary>
    ''' <param name="delArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Connection and transaction start as Nothing so the Catch and Finally blocks can tell how
        ' far setup got. If GetConnection or Open fails, oTran is still Nothing and no rollback is
        ' tried.
        Dim oConn As IDbConnection = Nothing
        Dim oTran As IDbTransaction = Nothing
        Try
            oConn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            oConn.Open()
            ' Every delete in the list shares this one transaction, so the list is applied
            ' all-or-nothing.
            oTran = oConn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using oDba As New dbaHyoshiToroku_SekouBasyo
                ' Each element of delArray is cast to entityMast, and any other type throws and
                ' rolls back the deletes already done. An empty list commits an empty transaction
                ' and returns True.
                For Each meisyo As entityMast In delArray
                    oDba.Delete(oTran, meisyo)
                Next
            End Using
            ' The data-access object is already disposed by this point; the transaction and
            ' connection belong to this method.
            oTran.Commit()
            ' True is the only value ever returned, and failure reaches the caller as the rethrown
            ' exception.
            Return True
        Catch exp As Exception
            If Not IsNothing(oTran) Then
                ' Rollback undoes every earlier Delete from the loop, not only the one that
                ' failed.
                oTran.Rollback()
            End If
            EvmeFen.Logging.Error(exp)
            ' A bare Throw rethrows after logging and keeps the original stack trace.
            Throw
        Finally
            If Not IsNothing(oTran) Then
                ' The transaction is disposed before the connection it runs on.
                oTran.Dispose()
            End If
            If Not IsNothing(oConn) Then
                oConn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 施工場所マスター 復活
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
            Using oDba As New dbaHyoshiToroku_SekouBasyo
                For Each meisyo As entityMast In delArray
                    ' This uses the same transaction pattern as DeleteData, but each entity goes
                    ' to Delete2; a failure on any item rolls back the whole list.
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
    ''' 施工場所マスター　Insert Update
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
            Using oDba As New dbaHyoshiToroku_SekouBasyo
                ' Inserts from regArray are all issued before any update from updArray, and both
                ' lists share one transaction, so an error in either rolls back both.
                For Each daikubun As entityMast In regArray
                    oDba.Insert(oTran, daikubun)
                Next
                ' An empty updArray still lets the inserts commit, and an empty regArray still
                ' lets the updates commit.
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

        Using oDba As New dbaHyoshiToroku_SekouBasyo
            ' The caller gets exactly what SelectUserData returns for Meisyo, including Nothing if
            ' that is what it returns.
            UserEntity = oDba.SelectUserData(Meisyo)
        End Using

        Return UserEntity
    End Function

#End Region

End Class
End Namespace
