' Wraps the data-access object dbaReMitsumoriMeisai as a business-rule layer. Reads return new
' DataTable copies or the entity the dba produces. Every write method opens its own SQL Server
' connection, begins a ReadCommitted transaction, routes entities or key strings through one kind
' of dba call, and commits. Any exception rolls the transaction back, is logged through
' Logging.Error and is rethrown, so a write method either returns True or throws and never returns
' False. No state is kept between calls, and each call commits on its own, so two write calls made
' one after another are not atomic together.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>リメンテ見積明細</summary>
Public Class brReMitsumoriMeisai
    Inherits MelleRa.BR.BaseBusinessRule

#Region " BaseBusinessRule抽象メソッドの実装 (必須) "

    ''' <summary>ロジックコンフィグの読み込み</summary>
    Protected Overrides Sub LoadConfigurator()
        ' ・ロジックを定義したコンフィグから内容を読み込む処理をコーディングする
    End Sub

#End Region

    ' /// <summary>データ検索</summary>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", _
                                   Optional ByVal strGyoNo As String = "", _
                                   Optional ByVal strGyoichi As String = "") As DataTable
        Dim dtbReMitsumoriMeisai As DataTable
        Dim dtbRet As DataTable

        ' The dba is disposed when this block ends. The optional keys default to empty strings and
        ' are passed on unchanged, and how an empty key filters is decided by the dba.
        Using dba As New dbaReMitsumoriMeisai
            dtbReMitsumoriMeisai = dba.SelectListData(strMitsumoriNo, strGyoNo, strGyoichi)

            ' A Nothing result from the dba reaches the caller as Nothing, so callers must check
            ' for it. An empty table is a different case and yields an empty copy.
            If IsNothing(dtbReMitsumoriMeisai) Then
                dtbRet = Nothing
            Else
                ' Clone copies only the schema, not the rows. ImportRow then adds a copy of each
                ' row with its values and row state, so the caller gets a table that shares no
                ' DataRow objects with the one the dba returned.
                dtbRet = dtbReMitsumoriMeisai.Clone

                For Each dr As DataRow In dtbReMitsumoriMeisai.Rows
                    dtbRet.ImportRow(dr)
                Next
            End If
        End Using

        Return dtbRet
    End Function

    ' /// <summary>1レコードデータ検索</summary>
    Public Function SelectUserEntity(ByVal strMitsumoriNo As String, ByVal strGyoNo As String, ByVal strGyoichi As String) As entityMitsumoriMeisai
        ' The entity created here is replaced by whatever SelectUserData returns for the three
        ' keys, so a Nothing from the dba reaches the caller as Nothing.
        Dim ret As New entityMitsumoriMeisai
        Using dba As New dbaReMitsumoriMeisai
            ret = dba.SelectUserData(strMitsumoriNo, strGyoNo, strGyoichi)
        End Using
        Return ret
    End Function

    ' /// <summary>データ削除</summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Both variables start as Nothing so that Catch and Finally can tell how far setup got. If
        ' GetConnection or Open fails, tran is still Nothing and no rollback is tried, and only
        ' objects that were actually created are disposed.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        ' Getting the connection, opening it and beginning the transaction all sit inside Try, so
        ' a failure at any of these steps is also logged and rethrown.
        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Every entity is deleted on the same transaction. A failure on, for example, the
            ' third of five entities also undoes the first two when the Catch block rolls back.
            Using dba As New dbaReMitsumoriMeisai
                ' The loop casts each ArrayList element to entityMitsumoriMeisai, so an element of
                ' another type throws InvalidCastException and the whole batch is rolled back. An
                ' empty list commits an empty transaction and returns True. A Nothing list throws
                ' at the loop.
                For Each ent As entityMitsumoriMeisai In delArray
                    dba.Delete(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            ' Throw without an argument rethrows the same exception with its original stack trace,
            ' so callers see the data-access failure itself.
            Throw
        Finally
            ' The transaction is disposed before the connection it belongs to. Each Nothing check
            ' covers a setup failure that happened before that object existed.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        ' Reached only after Commit succeeds, since every failure path rethrows.
        Return True
    End Function

    ' /// <summary>データ削除</summary>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                For Each ent As entityMitsumoriMeisai In delArray
                    ' The transaction pattern is the same as in DeleteData, and only the dba call
                    ' differs (Delete2). What Delete2 removes for each entity is decided by the
                    ' dba.
                    dba.Delete2(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ削除</summary>
    Public Function DeleteData3(ByVal delArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                For Each ent As entityMitsumoriMeisai In delArray
                    ' The pattern is the same as in DeleteData, with Delete3 applied to each
                    ' entity in list order on one transaction.
                    dba.Delete3(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ削除</summary>
    Public Function DeleteData4(ByVal delArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                For Each ent As entityMitsumoriMeisai In delArray
                    ' The pattern is the same as in DeleteData, with Delete4 applied to each
                    ' entity, so a failure on any entity also rolls back the ones before it.
                    dba.Delete4(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ削除</summary>
    Public Function DeleteData5(ByVal strMitsumoriNo As String, _
                                ByVal strKojiGyo As String, _
                                ByVal strDel As String) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' Unlike the list-based deletes, this method makes a single Delete5 call with the
                ' three strings passed unchanged, so the transaction wraps exactly one dba
                ' operation.
                dba.Delete5(tran, strMitsumoriNo, strKojiGyo, strDel)
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData(ByVal regArray As ArrayList, _
                               ByVal updArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' Updates run before inserts, all on one transaction. If any update or insert
                ' fails, the changes from both lists are rolled back together. With two empty
                ' lists the method commits nothing and returns True.
                For Each ent As entityMitsumoriMeisai In updArray
                    dba.Update(tran, ent)
                Next
                ' 新規登録（レコードが挿入されます）
                For Each ent As entityMitsumoriMeisai In regArray
                    dba.Insert(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                For Each ent As entityMitsumoriMeisai In updArray
                    ' Every entity goes through Update2 in list order on a single transaction, and
                    ' a failure on any entity rolls back those already updated.
                    dba.Update2(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData3(ByVal strMitsumoriNo As String, _
                                ByVal strKojiGyo As String, _
                                ByVal intAddValue As Integer, _
                                ByVal strGyoNoS As String, _
                                ByVal strGyoNoE As String) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' All five arguments go unchanged to one Update3 call, including the integer
                ' intAddValue and the strings strGyoNoS and strGyoNoE. This layer checks neither
                ' their order nor their sign.
                dba.Update3(tran, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData4(ByVal updArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                For Each ent As entityMitsumoriMeisai In updArray
                    ' Update4 is applied to each entity in list order. A cast or dba failure on
                    ' any element rolls back every earlier update in this call.
                    dba.Update4(tran, ent)
                Next
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData5(ByVal strMitsumoriNo As String, _
                                ByVal strKojiGyo As String) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' Takes the same two keys as RegistData6 but calls Update5. Each method runs in
                ' its own transaction, so if a caller uses both, the first may already be
                ' committed when the second fails.
                dba.Update5(tran, strMitsumoriNo, strKojiGyo)
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ' /// <summary>データ登録（画面Entry使用）</summary>
    Public Function RegistData6(ByVal strMitsumoriNo As String, _
                                ByVal strKojiGyo As String) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' One Update6 call with the two keys passed unchanged, committed on its own
                ' transaction.
                dba.Update6(tran, strMitsumoriNo, strKojiGyo)
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return True
    End Function

    ''' <summary>登録（画面Entry使用）</summary>
    Public Function CopyData2(ByVal strSMitsumoriNo As String, _
                              ByVal strDMitsumoriNo As String, _
                              ByVal strMachine As String) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriMeisai
                ' 新規登録（レコードが挿入されます）
                dba.CopyData(tran, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' ロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        ' Returns True only after the copy has been committed.
        Return True
    End Function
End Class
End Namespace
