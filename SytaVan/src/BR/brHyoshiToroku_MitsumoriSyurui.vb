' Handles list reads, filtered search reads, physical and logical deletes, and insert-plus-update
' saves for one master table, with a dbaHyoshiToroku_MitsumoriSyurui adapter doing the SQL. Both
' reads copy the adapter's result into a new DataTable, and the search read also sets fixed column
' types on that copy. Every write opens a fresh SQL Server connection and runs all of its adapter
' calls inside one ReadCommitted transaction. That transaction is committed only when every call
' succeeds; any failure rolls it back, is logged, and is rethrown. The class holds no state, so
' its methods can be called in any order.
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports EvmeFen

Namespace BR
Public Class brHyoshiToroku_MitsumoriSyurui
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' This base hook is left empty, so no configuration is loaded for this rule.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

#Region "SELECT"

    ''' <summary>
    ''' リスト内容を取得するテーブルアダプタ
    ''' </summary>
    Public Function SelectListData() As DataTable
        Using DAA As New dbaHyoshiToroku_MitsumoriSyurui
            Dim dtData As DataTable = DAA.SelectListData
            ' When the adapter yields Nothing, the caller receives Nothing rather than an empty
            ' table.
            If IsNothing(dtData) Then Return Nothing

            ' Clone copies the columns without any rows, so the returned table is filled below and
            ' is independent of the adapter's table.
            Dim dtRet As DataTable = dtData.Clone

            Dim row As DataRow
            For Each row In dtData.Rows
                ' ImportRow copies the values and RowState of each row unchanged.
                dtRet.ImportRow(row)
            Next

            Return dtRet
        End Using
    End Function

    ''' <summary>
    ''' リスト内容を取得する（検索）
    ''' </summary>
    Public Function SelectListData2(strName As String,
                                    bolDelFlg As Boolean,
                                    strTorokubiSt As String,
                                    strTorokubiEN As String,
                                    strKoshinbiST As String,
                                    strKoshinbiEN As String,
                                    strTorokuUser As String,
                                    strKoshinUser As String
                                    ) As DataTable
        Using DAA As New dbaHyoshiToroku_MitsumoriSyurui
            Dim dtData As DataTable = DAA.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dtData) Then Return Nothing

            Dim dtRet As DataTable = dtData.Clone
            ' The column types may only be reassigned while the clone holds no rows, so this must
            ' come before the import loop; the source needs at least eight columns.
            dtRet.Columns(0).DataType = GetType(String)
            dtRet.Columns(1).DataType = GetType(String)
            dtRet.Columns(2).DataType = GetType(String)
            ' Only column 3 becomes Integer; imported values are converted, so a Decimal 7 there
            ' is stored as Integer 7.
            dtRet.Columns(3).DataType = GetType(Integer)
            dtRet.Columns(4).DataType = GetType(String)
            dtRet.Columns(5).DataType = GetType(String)
            dtRet.Columns(6).DataType = GetType(String)
            dtRet.Columns(7).DataType = GetType(String)

            Dim row As DataRow
            For Each row In dtData.Rows
                dtRet.ImportRow(row)
            Next

            Return dtRet
        End Using
    End Function

#End Region

#Region "DELETE"
    ''' <summary>
    ''' 選択された行を削除する
    ''' </summary>
    ''' <param name="delArray">削除するレコードの主キー項目</param>
    Public Function DeleteData(delArray As ArrayList) As Boolean

        Dim Cn As System.Data.IDbConnection = Nothing
        Dim Trn As System.Data.IDbTransaction = Nothing
        Try
            ' Cn and Trn remain Nothing if opening fails here or just below, which is why they are
            ' checked in Catch and Finally.
            Cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            ' None of the deletes are visible to other connections until the Commit below.
            Trn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using DAA As New dbaHyoshiToroku_MitsumoriSyurui

                ' All entities use the same transaction, and a non-entityMast element throws at
                ' this point. An empty list produces an empty commit and True.
                For Each buff As Entity.entityMast In delArray
                    DAA.Delete(Trn, buff)
                Next
            End Using

            ' Commit runs only once every delete has succeeded, so the selection is removed either
            ' wholly or not at all.
            Trn.Commit()

        Catch ex As Exception
            If Not IsNothing(Trn) Then
                Trn.Rollback()
            End If
            Logging.Error(ex)
            ' The bare Throw preserves the stack trace, and no path returns False.
            Throw
        Finally
            ' The transaction is released before the connection it was opened on, whether or not
            ' the work succeeded.
            If Not IsNothing(Trn) Then
                Trn.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 選択された行を削除する(論理削除)
    ''' </summary>
    ''' <param name="delArray">削除するレコードの主キー項目</param>
    Public Function DeleteData2(delArray As ArrayList) As Boolean

        Dim Cn As System.Data.IDbConnection = Nothing
        Dim Trn As System.Data.IDbTransaction = Nothing
        Try
            Cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            Trn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using DAA As New dbaHyoshiToroku_MitsumoriSyurui

                For Each buff As Entity.entityMast In delArray
                    ' The handling matches DeleteData, except that each entity is passed to
                    ' Delete2.
                    DAA.Delete2(Trn, buff)
                Next
            End Using

            Trn.Commit()

        Catch ex As Exception
            If Not IsNothing(Trn) Then
                Trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(Trn) Then
                Trn.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If
        End Try

        Return True
    End Function

#End Region

#Region "REGIST"
    ''' <summary>
    ''' 新規登録されたデータを登録する
    ''' </summary>
    ''' <param name="regArray">追加レコード情報</param>
    Public Function RegistData(regArray As ArrayList, updArray As ArrayList) As Boolean

        Dim Cn As System.Data.IDbConnection = Nothing
        Dim Trn As System.Data.IDbTransaction = Nothing
        Try
            Cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            Trn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using DAA As New dbaHyoshiToroku_MitsumoriSyurui

                ' Inserts are all done before any update under one transaction, so an update in
                ' this call can see rows just inserted.
                For Each buff As Entity.entityMast In regArray
                    DAA.Insert(Trn, buff)
                Next

                For Each buff As Entity.entityMast In updArray
                    DAA.Update(Trn, buff)
                Next
            End Using

            ' An error in either list undoes both, so a save is never partly committed.
            Trn.Commit()

        Catch ex As Exception
            If Not IsNothing(Trn) Then
                Trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(Trn) Then
                Trn.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If
        End Try

        Return True
    End Function
#End Region

#Region "その他"

    ''' <summary>
    ''' 担当者情報を取得する
    ''' </summary>
    ''' <param name="Meisyo"></param>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
        Dim ReturnEntity As New Entity.entityMast

        Using DAA As New dbaHyoshiToroku_MitsumoriSyurui
            ' The entity created above is discarded, and the result is whatever SelectUserData
            ' returns for Meisyo.
            ReturnEntity = DAA.SelectUserData(Meisyo)
        End Using

        Return ReturnEntity
    End Function


#End Region

End Class
End Namespace
