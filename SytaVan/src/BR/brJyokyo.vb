' Business-rule class for entityJyokyo records; it passes each call to DBA.dbaJyokyo. The read
' methods open no connection here and return a detached copy of the table the data-access object
' gives back. Each write method opens its own connection and runs every statement for the passed
' lists inside one ReadCommitted transaction, committing only after all of them succeed. Any
' failure rolls the whole batch back, is logged and rethrown, so a caller sees either True or an
' exception.
Imports EvmeFen

Namespace BR
Public Class brJyokyo
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Overrides the base hook with no work, so this class loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' Deletes each entityJyokyo in DeleteArray through dbaJyokyo.Delete1 on one shared
    ''' transaction; an empty list still opens and commits an empty transaction and returns True.
    ''' </summary>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean

        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("0", _
                                                        "内堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaJyokyo

                ' For Each casts every item to entityJyokyo, so an item of another type throws
                ' InvalidCastException and rolls back the rows already deleted in this call; a
                ' Nothing list fails the same way.
                For Each delCls As Entity.entityJyokyo In DeleteArray
                    'データ条件別削除
                    dba.Delete1(tran, delCls)
                Next

            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if the connection failed to open, so the check skips rollback
            ' in that case; Throw without an argument keeps the original stack trace.
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            ' Runs on success and failure alike, disposing the transaction before the connection
            ' it belongs to.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns all rows from dbaJyokyo.SelectListData as a new DataTable, or Nothing when the
    ''' data-access call returns Nothing.
    ''' </summary>
    Public Function SelectListData() As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaJyokyo

            Dim dt As DataTable

            dt = dba.SelectListData
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' Clone copies only the schema; ImportRow then copies each row with its values and
            ' RowState, so the returned rows are separate from dt.
            returnValue = dt.Clone

            For Each row As DataRow In dt.Rows
                returnValue.ImportRow(row)
            Next


        End Using

        Return returnValue

    End Function


    ''' <summary>
    ''' ユーザマスタデータ取得（一覧用）
    ''' </summary>
    Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaJyokyo

            Dim dt As DataTable

            ' All ten filters go to the data-access call unchanged; how empty strings or False are
            ' treated is decided there.
            dt = dba.SelectListData2(strCode_F, strCode_T, strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' Column types are changed on the empty clone, before any row is imported, because a
            ' DataColumn's type can only change while the table holds no data; the query must
            ' return at least eight columns or the Columns(7) lookup throws.
            returnValue = dt.Clone

            'ビジネスロジック
            returnValue.Columns(0).DataType = GetType(String)
            returnValue.Columns(1).DataType = GetType(String)
            returnValue.Columns(2).DataType = GetType(String)
            returnValue.Columns(3).DataType = GetType(Integer)
            returnValue.Columns(4).DataType = GetType(String)
            returnValue.Columns(5).DataType = GetType(String)
            returnValue.Columns(6).DataType = GetType(String)
            returnValue.Columns(7).DataType = GetType(String)

            ' Rows are imported after the retyping, so their values land in the String columns and
            ' the Integer column 3 set above.
            For Each row As DataRow In dt.Rows
                returnValue.ImportRow(row)
            Next

        End Using

        Return returnValue

    End Function

    ''' <summary>
    ''' Returns whatever dbaJyokyo.SelectUserData1 gives for EmpCd; no connection or transaction is
    ''' opened here, and the data-access object is disposed before returning.
    ''' </summary>
    Public Function SelectUserEntity1(ByVal EmpCd As String) As Entity.entityJyokyo

        Dim GetEntity As Entity.entityJyokyo = Nothing

        Using dba As New DBA.dbaJyokyo
            'データ取得
            GetEntity = dba.SelectUserData1(EmpCd)

        End Using

        Return GetEntity
    End Function

    ''' <summary>
    ''' Inserts every entity in regArray, then updates every entity in updArray, all on one
    ''' transaction, so an update can touch a row inserted earlier in the same call and a failure in
    ''' either loop undoes both.
    ''' </summary>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("0", _
                                                        "内堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaJyokyo

                For Each regCls As Entity.entityJyokyo In regArray
                    'データ登録
                    dba.Insert1(tran, regCls)
                Next

                For Each updCls As Entity.entityJyokyo In updArray
                    'データ更新
                    dba.Update1(tran, updCls)
                Next

            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        ' Reached only after Commit; every failure leaves through the rethrow, so the result is
        ' never False.
        Return True

    End Function

End Class
End Namespace
