' Wraps the access object dbaMitsumoriMeisai in read, delete, insert, update and copy operations
' on entityMitsumoriMeisai data. Read methods create the access object, fetch a DataTable or an
' entity, and return a detached copy of a table, or Nothing when the access object returns
' Nothing. Every write method uses the same steps: get a connection from Helper.GetConnection,
' open it, begin a ReadCommitted transaction, pass that transaction to each access call, and
' commit once at the end. On any exception it rolls back, logs through Logging.Error and rethrows,
' so a write never returns False; True means the commit ran, and failures reach the caller as
' exceptions.
Option Explicit On

Imports MelleRa.DBA
Imports MelleRa.BR
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen
Namespace BR
''' <summary>
''' Business rule layer over dbaMitsumoriMeisai. It has no fields, so each call builds its own
''' access object and, for writes, its own connection and transaction; calls share no state.
''' </summary>
Public Class brMitsumoriMeisai
    Inherits BaseBusinessRule

    ''' <summary>
    ''' Left empty: this rule loads nothing when the base class calls this hook.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' All three filters default to an empty string and are forwarded unchanged, so the access
    ''' object decides how an empty filter is treated.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "",
                                 Optional ByVal strGyoNo As String = "",
                                 Optional ByVal strGyoichi As String = "") As DataTable
        Dim dtData As DataTable '一覧用

        ' A new access object is made for each call, and Using disposes it on every exit path,
        ' including the early Return Nothing below.
        Using dba As New dbaMitsumoriMeisai
            dtData = dba.SelectListData(strMitsumoriNo, strGyoNo, strGyoichi)

            ' A missing result is passed on as Nothing rather than as an empty table, so callers
            ' must check for Nothing before reading rows.
            If IsNothing(dtData) Then
                Return Nothing
            End If

            ' Copy duplicates the schema and the rows into a new table, so the caller holds data
            ' that does not depend on the access object this Using block disposes.
            Return dtData.Copy

        End Using

    End Function
    ''' <summary>
    ''' 工事情報Entityを作成する
    ''' </summary>
    Public Function SelectUserEntity(ByVal strMitsumoriNo As String,
                                     ByVal strGyoNo As String,
                                     ByVal strGyoichi As String) As entityMitsumoriMeisai
        ' Whatever SelectUserData returns replaces this instance, so the method returns the access
        ' object's entity as it is, with no copy made here.
        Dim entity As New entityMitsumoriMeisai
        Using dba As New dbaMitsumoriMeisai
            entity = dba.SelectUserData(strMitsumoriNo,
                                         strGyoNo,
                                         strGyoichi)
        End Using
        Return entity
    End Function
    ''' <summary>
    ''' Deletes each entity in delArray through dba.Delete, passing the same transaction to every
    ''' call. The commit happens only after the last item, so a failure on any item skips the commit
    ''' and rolls back the transaction.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            ' The connection arguments are fixed literals repeated in every write method, so
            ' changing the target database means changing each copy.
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            ' tran stays Nothing until this line succeeds, which is why the Catch and Finally
            ' blocks test it before use.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                ' The typed loop variable casts each ArrayList item, so an item of another type
                ' raises InvalidCastException. A Nothing list raises NullReferenceException. The
                ' Catch below handles both. An empty list performs no deletes and still commits.
                For Each delEntity As entityMitsumoriMeisai In delArray
                    dba.Delete(tran, delEntity)
                Next
            End Using

            ' Reached only if every call above completed without throwing.
            tran.Commit()

        Catch ex As Exception

            ' tran is Nothing when GetConnection, Open or BeginTransaction failed, so a rollback
            ' is attempted only when a transaction actually began. The bare Throw below rethrows
            ' ex and keeps its original stack trace.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            ' The transaction is disposed before the connection it belongs to. Both Nothing checks
            ' skip objects that were never created when setup failed part way.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            ' conn is Nothing here only if Helper.GetConnection threw or returned Nothing.
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        ' Reached only when no exception escaped. Because the Catch always rethrows, the method
        ' has no path that returns False.
        Return True
    End Function
    ''' <summary>
    ''' Same transaction steps as DeleteData, but each entity goes through dba.Delete1; the access
    ''' object decides which rows that removes.
    ''' </summary>
    Public Function DeleteData1(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                For Each delEntity As entityMitsumoriMeisai In delArray
                    dba.Delete1(tran, delEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Same steps with dba.Delete2 for each entity; an empty list commits an empty transaction.
    ''' </summary>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                For Each delEntity As entityMitsumoriMeisai In delArray
                    dba.Delete2(tran, delEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Same steps with dba.Delete3 for each entity in delArray.
    ''' </summary>
    Public Function DeleteData3(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                For Each delEntity As entityMitsumoriMeisai In delArray
                    dba.Delete3(tran, delEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deletes by key values instead of by entities. The number, the Integer position and the
    ''' Decimal row number are passed straight to one dba.Delete4 call inside a single transaction.
    ''' </summary>
    Public Function DeleteData4(ByVal strMitsumoriNo As String,
                                ByVal intKojiGyoIchi As Integer,
                                ByVal decGyoNo As Decimal) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                ' The three arguments are passed in the same order as the parameters of this
                ' method.
                dba.Delete4(tran, strMitsumoriNo, intKojiGyoIchi, decGyoNo)
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Applies updates and inserts together. Every entity in updArray goes through dba.Update
    ''' first, then every entity in regArray goes through dba.Insert, all in one transaction
    ''' committed once. Either list may be empty, but neither may be Nothing: For Each on Nothing
    ''' throws, which rolls back the whole call.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                ' All updates finish before the first insert starts; an exception in this loop
                ' means no insert runs.
                For Each updEntity As entityMitsumoriMeisai In updArray
                    dba.Update(tran, updEntity)
                Next

                For Each regEntity As entityMitsumoriMeisai In regArray
                    dba.Insert(tran, regEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs dba.Update2 for each entity in updArray under one transaction, with the same rollback,
    ''' log and rethrow path.
    ''' </summary>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                For Each updEntity As entityMitsumoriMeisai In updArray
                    dba.Update2(tran, updEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Passes all five arguments to a single dba.Update3 call. intAddValue and the strGyoNoS and
    ''' strGyoNoE pair are forwarded as given, so any range check or arithmetic on them happens in
    ''' the access object.
    ''' </summary>
    Public Function RegistData3(ByVal strMitsumoriNo As String,
                                ByVal strKojiGyo As String,
                                ByVal intAddValue As Integer,
                                ByVal strGyoNoS As String,
                                ByVal strGyoNoE As String) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai

                dba.Update3(tran, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs dba.Update4 for each entity in updArray, committing once after the loop.
    ''' </summary>
    Public Function RegistData4(ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                For Each updEntity As entityMitsumoriMeisai In updArray
                    dba.Update4(tran, updEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Makes a single dba.Update5 call keyed by strMitsumoriNo and strKojiGyo inside its own
    ''' transaction.
    ''' </summary>
    Public Function RegistData5(ByVal strMitsumoriNo As String,
                                ByVal strKojiGyo As String) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai

                dba.Update5(tran, strMitsumoriNo, strKojiGyo)

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Follows the same steps as RegistData5 but calls dba.Update6.
    ''' </summary>
    Public Function RegistData6(ByVal strMitsumoriNo As String,
                                ByVal strKojiGyo As String) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai

                dba.Update6(tran, strMitsumoriNo, strKojiGyo)

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Calls dba.Insert2 once with the old and new values in the order old number, new number, old
    ''' value, new value. All four are strings, so the compiler would not catch swapped arguments at
    ''' a call site.
    ''' </summary>
    Public Function CopyData(ByVal strOldMitsumoriNo As String,
                             ByVal strNewMitsumoriNo As String,
                             ByVal strOldKojiGyo As String,
                             ByVal strNewKojiGyo As String) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                dba.Insert2(tran, strOldMitsumoriNo, strNewMitsumoriNo, strOldKojiGyo, strNewKojiGyo)
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Forwards strSMitsumoriNo, strDMitsumoriNo and strMachine to dba.CopyData in one transaction.
    ''' This method maps to the access object's CopyData, while CopyData in this class maps to
    ''' Insert2.
    ''' </summary>
    Public Function CopyData2(ByVal strSMitsumoriNo As String,
                              ByVal strDMitsumoriNo As String,
                              ByVal strMachine As String) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                dba.CopyData(tran, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' データテーブル
    ''' </summary>
    Public Function SelectListData2(ByVal strMitsumoriNo As String,
                                    ByVal strMeisaiCD As String,
                                    ByVal strDaibunruiCD1 As String,
                                    ByVal strDaibunruiCD2 As String,
                                    ByVal strDaibunruiMei1 As String,
                                    ByVal strDaibunruiMei2 As String,
                                    ByVal strCyubunruiCD1 As String,
                                    ByVal strCyubunruiCD2 As String,
                                    ByVal strCyubunruiMei1 As String,
                                    ByVal strCyubunruiMei2 As String,
                                    ByVal strHinmei1 As String,
                                    ByVal strHinmei2 As String,
                                    ByVal strKikaku1 As String,
                                    ByVal strKikaku2 As String,
                                    Optional ByVal strOyk As String = "") As DataTable
        Dim dtData As DataTable '検索用

        ' The fourteen filters and the optional strOyk are passed by position in the order of this
        ' signature, so each pair suffixed 1 and 2 must stay aligned with the access method's
        ' parameter order.
        Using dba As New dbaMitsumoriMeisai
            dtData = dba.SelectListData2(strMitsumoriNo,
                                         strMeisaiCD,
                                         strDaibunruiCD1,
                                         strDaibunruiCD2,
                                         strDaibunruiMei1,
                                         strDaibunruiMei2,
                                         strCyubunruiCD1,
                                         strCyubunruiCD2,
                                         strCyubunruiMei1,
                                         strCyubunruiMei2,
                                         strHinmei1,
                                         strHinmei2,
                                         strKikaku1,
                                         strKikaku2,
                                         strOyk)
            Dim dtCopy As DataTable
            If IsNothing(dtData) Then
                Return Nothing
            Else
                ' Clone copies only the schema, including columns and constraints. The loop then
                ' imports each row, which keeps its values and RowState, giving a detached table
                ' just as Copy does in SelectListData.
                dtCopy = dtData.Clone
                For Each dr As DataRow In dtData.Rows
                    dtCopy.ImportRow(dr)
                Next
            End If
            ' dtCopy is assigned only in the Else branch, and that branch is the only path that
            ' reaches this line.
            Return dtCopy
        End Using
    End Function
    ''' <summary>
    ''' Same shape as RegistData: every entity in updArray goes through dba.Update7, then every
    ''' entity in regArray through dba.Insert7, in one transaction committed once.
    ''' </summary>
    Public Function RegistData7(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaMitsumoriMeisai
                ' Updates run first; an exception here means none of the Insert7 calls below run.
                For Each updEntity As entityMitsumoriMeisai In updArray
                    dba.Update7(tran, updEntity)
                Next

                For Each regEntity As entityMitsumoriMeisai In regArray
                    dba.Insert7(tran, regEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Uses the same optional filters and Nothing handling as SelectListData, but calls
    ''' dba.SelectListData3 and puts a primary key on the returned copy.
    ''' </summary>
    Public Function SelectListData3(Optional ByVal strMitsumoriNo As String = "",
                                Optional ByVal strGyoNo As String = "",
                                Optional ByVal strGyoichi As String = "") As DataTable
        Dim dtData As DataTable '一覧用

        Using dba As New dbaMitsumoriMeisai
            dtData = dba.SelectListData3(strMitsumoriNo,
                                         strGyoNo,
                                         strGyoichi)

            If IsNothing(dtData) Then
                Return Nothing
            End If

            Dim DtCopy As DataTable = dtData.Copy
            ' Sets a composite key of 見積番号, 工事行位置 and 行番号 in that order, so Rows.Find on the
            ' result takes those three values in the same order. Setting the key throws if the
            ' copied rows hold duplicate combinations of these columns or nulls in them.
            DtCopy.PrimaryKey = New DataColumn() {DtCopy.Columns("見積番号"), DtCopy.Columns("工事行位置"), DtCopy.Columns("行番号")}

            Return DtCopy


        End Using

    End Function
    ''' <summary>
    ''' 工事情報を更新する
    ''' </summary>
    ''' <param name="updArray">更新するエンティティの配列</param>
    Public Function UpdateData8(ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            conn.Open()

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Runs dba.Update8 for each entity in updArray, then commits once; a failure on any
            ' entity rolls back, logs and rethrows like the other writes.
            Using dba As New dbaMitsumoriMeisai
                For Each updEntity As entityMitsumoriMeisai In updArray
                    dba.Update8(tran, updEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then
                tran.Rollback()
            End If

            'ログ出力
            Logging.Error(ex)
            'exを呼び出し元へ
            Throw
        Finally

            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return True
    End Function
End Class
End Namespace
