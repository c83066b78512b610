' Acts as the business-rule layer over dbaMitsumoriHyoshi2, passing each call's arguments to a
' short-lived dbaMitsumoriHyoshi2 and returning what it reads or committing what it writes. Read
' methods return a detached DataTable copy, a single entity, a count or a flag, and any exception
' they meet goes straight to the caller without being logged. Every writing method opens its own
' connection through the shared helper and begins a ReadCommitted transaction. It runs one or more
' data-access calls on that transaction and commits, or on any exception rolls back, logs and
' rethrows. Nothing is kept between calls, so two writes a caller makes one after another are
' separate transactions that succeed or fail on their own.
Imports System.Collections
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
''' <summary>
''' Holds no fields, so one instance can serve any number of calls and no method depends on an
''' earlier one. Each method builds and disposes its own dbaMitsumoriHyoshi2. Each writing method
''' also owns its own connection and transaction from open to dispose, so a caller cannot enlist two
''' of these methods in one shared transaction.
''' </summary>
Public Class brMitsumoriHyoshi2
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Overrides the base rule's configuration hook with an empty body, so this rule loads no
    ''' configuration of its own. The methods below use only their arguments and the fixed
    ''' connection arguments written into each writing method.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
        ' Do Nothing
    End Sub

    ''' <summary>
    ''' Reads a list through db.SelectListData and hands back a copy of it. When the data layer
    ''' returns Nothing, Nothing is returned, not an empty table, so callers must test for Nothing
    ''' before reading Rows. When the omitted-argument form is used, an empty string is forwarded
    ''' unchanged and the data layer alone decides how it filters.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable
        ' Is assigned only in the Else branch, and the Nothing branch returns early. So whenever
        ' the final Return is reached, this variable holds the copied table.
        Dim data As DataTable
        ' The Using block disposes db on every exit path, including the early Return Nothing
        ' inside it and any exception thrown by the query. The copied table below does not depend
        ' on db, so it stays usable after disposal.
        Using db As New dbaMitsumoriHyoshi2
            Dim table As DataTable = db.SelectListData(strMitsumoriNo)

            ' Separates "no table" from "table with no rows". A table with zero rows takes the
            ' Else branch and comes back as an empty table with the full column set. Only a
            ' Nothing result from the data layer makes this method return Nothing.
            If IsNothing(table) Then
                Return Nothing
            Else
                ' Clone copies the column definitions and constraints but no rows. The loop below
                ' fills it, so the result has the same schema as the query result while being a
                ' separate DataTable instance.
                data = table.Clone

                ' ImportRow copies each row's values and row state into the clone, keeping the
                ' original order. For example, a result of three rows gives a returned table of
                ' three rows with identical values. Editing the returned rows does not touch the
                ' table the data layer produced.
                For Each row As DataRow In table.Rows
                    data.ImportRow(row)
                Next
            End If
        End Using
        ' Is reached only after the Else branch has filled data, and db has already been disposed
        ' by End Using at this point.
        Return data '値を返す

    End Function

    ''' <summary>
    ''' Fetches one entity by its number straight from db.SelectDataEntity and returns it unchanged,
    ''' with no copying and no try/catch. Whatever the data layer returns when no row matches,
    ''' including Nothing, is passed to the caller as is.
    ''' </summary>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As Entity.entityMitsumoriHyoshi2
        ' Starts as Nothing and is replaced by the data layer's result. The initial value only
        ' matters to the compiler, since any exception in the Using block leaves the method before
        ' the Return.
        Dim objRtn As Entity.entityMitsumoriHyoshi2 = Nothing
        Using db As New dbaMitsumoriHyoshi2
            objRtn = db.SelectDataEntity(strMitsumoriNo)
        End Using
        ' Returned after End Using, so db is already disposed when the caller receives the entity.
        Return objRtn
    End Function

    ''' <summary>
    ''' Inserts every entity in regArray and then updates every entity in updArray inside one
    ''' transaction, so both lists are saved together or not at all. For example, with two inserts
    ''' and three updates, a failure on the third update rolls back the two inserts and the first
    ''' two updates as well. On success it returns True; on any failure it rethrows, so False is
    ''' never returned.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        ' Both connection and transaction start as Nothing outside the Try. Catch and Finally can
        ' then tell how far setup got before a failure and skip Rollback or Dispose on objects
        ' that were never created.
        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            ' Uses the same fixed helper arguments as every other writing method here. Pointing
            ' this rule at another database means changing the call in every writing method, not
            ' just this one.
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            ' The connection must be open before BeginTransaction. If Open throws, trn is still
            ' Nothing, so the Catch only logs and rethrows, and Finally disposes just the
            ' connection.
            conn.Open()
            ' ReadCommitted lets these statements read only committed data from other sessions.
            ' Rows written here stay invisible to other ReadCommitted readers until the Commit
            ' below.
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' db is created inside the Try, so any exception from its constructor is also rolled
            ' back, logged and rethrown. End Using disposes db before Commit runs; the transaction
            ' is owned by this method, not by db, and is passed into each call.
            Using db As New dbaMitsumoriHyoshi2
                ' Each ArrayList element is cast to entityMitsumoriHyoshi2 as the loop reaches it.
                ' An element of another type raises InvalidCastException at that point, and the
                ' rollback also undoes any entities already inserted. A Nothing list throws
                ' NullReferenceException, which goes down the same rollback path. An empty list
                ' simply performs no inserts.
                For Each RegMB As entityMitsumoriHyoshi2 In regArray
                    db.Insert(trn, RegMB)
                Next

                ' Updates run only after every insert has succeeded and on the same transaction.
                ' Any update statement therefore sees the rows this call has just inserted, even
                ' though nothing has been committed yet.
                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    db.Update(trn, RegMB)
                Next

            End Using

            ' Commit is the single point where all inserts and updates become permanent. It runs
            ' only when both loops finish without an exception. With two empty lists it still
            ' opens a connection and commits an empty transaction.
            trn.Commit()

        Catch ex As Exception
            ' trn is Nothing when the failure happened in GetConnection, Open or BeginTransaction,
            ' and no rollback is then possible or needed. Once the transaction exists, Rollback
            ' discards every statement run on it, whichever loop failed.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            ' The exception is logged before being rethrown. The bare Throw keeps the original
            ' exception and its stack trace, so the caller sees the data layer's own error, not a
            ' wrapped one.
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            ' Finally runs on success and failure alike. It disposes the transaction before the
            ' connection it belongs to, and each object only if it was ever created.
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        ' Reached only after a successful Commit, because every failure path rethrows. Callers can
        ' treat a normal return as success and must catch exceptions to detect failure.
        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update2 to every entity in updArray inside one transaction of its own. If the
    ''' update fails on any entity, the updates already made to the earlier entities are rolled back
    ''' as well. The connection setup, rollback, logging and disposal follow the same sequence as
    ''' RegistData.
    ''' </summary>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                ' Entities are updated in list order on the shared transaction. For example, with
                ' five entities and a failure on the fourth, none of the five changes survive. A
                ' non-entity element fails its cast and is handled the same way.
                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    db.Update2(trn, RegMB)
                Next

            End Using

            ' Commits all Update2 calls together. An empty updArray still opens a connection and
            ' commits a transaction containing no statements.
            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update3 to every entity in updArray under one ReadCommitted transaction, with the
    ''' same all-or-nothing outcome as RegistData2. It returns True only after Commit; every failure
    ''' is logged and rethrown.
    ''' </summary>
    Public Function RegistData3(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                ' Each entity's Update3 call runs on the method's transaction, so the statements
                ' for all entities become visible to other sessions only at the Commit below.
                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    db.Update3(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update4 to every entity in updArray inside a single transaction. Either all
    ''' entities are updated or, after the first exception, none are, and the exception reaches the
    ''' caller after being logged.
    ''' </summary>
    Public Function RegistData4(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' The loop stops at the first failing entity. Entities after it are never
                    ' passed to Update4, and those before it are undone by the rollback in the
                    ' Catch.
                    db.Update4(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Passes every entity in DeleteArray to db.Delete0 inside one transaction, so a batch is
    ''' removed completely or not at all. It differs from DeleteData only in which data-layer delete
    ''' is called. How Delete0's statements differ from Delete's is decided in dbaMitsumoriHyoshi2.
    ''' </summary>
    Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2
                ' Deletes run in list order on the shared transaction. For example, three entities
                ' where the second raises an error leave all three records as they were, because
                ' the first delete is rolled back too.
                For Each DeleteData As entityMitsumoriHyoshi2 In DeleteArray
                    db.Delete0(trn, DeleteData)
                Next
            End Using

            ' Commits all deletes at once. Until this point other ReadCommitted sessions still see
            ' the records being deleted.
            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Passes every entity in DeleteArray to db.Delete inside one transaction, with the same
    ''' all-or-nothing rollback, logging and rethrow as DeleteData0. It returns True only after a
    ''' successful Commit.
    ''' </summary>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2
                For Each DeleteItem As entityMitsumoriHyoshi2 In DeleteArray
                    ' Each element is cast to entityMitsumoriHyoshi2 and deleted on the shared
                    ' transaction. A failure on any element, including a failed cast, rolls back
                    ' the whole batch.
                    db.Delete(trn, DeleteItem)
                Next
            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Copies data from one number to another through a single db.CopyData call on its own
    ''' transaction, passing the machine argument through unchanged. Wrapping the one call in a
    ''' transaction means every statement CopyData runs commits together or is rolled back together.
    ''' </summary>
    Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2
                ' The arguments are passed in this exact order: source number, destination number,
                ' then machine. All three are strings, so swapping the first two would compile and
                ' silently copy in the opposite direction.
                db.CopyData(trn, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using

            ' Commits the whole copy at once, so other sessions never observe a partially copied
            ' destination.
            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update5 to every entity in updArray in one transaction, passing the same two
    ''' Boolean flags with every entity. The flags are decided once per call, not per entity. A
    ''' caller that needs different flag values for different entities must make separate calls,
    ''' each committed on its own.
    ''' </summary>
    Public Function RegistData5(ByVal updArray As ArrayList, ByVal bol_SyoninFlg As Boolean, ByVal blnDelTatemono As Boolean) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Both flags are forwarded unchanged to each Update5 call. Only the data layer
                    ' interprets them; this method never branches on them.
                    db.Update5(trn, RegMB, bol_SyoninFlg, blnDelTatemono)
                Next

            End Using

            ' All Update5 calls for the batch become permanent together here. A failure on any
            ' entity leaves every entity in the list unchanged.
            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update6 to every entity in updArray under one transaction. The batch commits as a
    ''' whole, or is rolled back, logged and rethrown on the first error.
    ''' </summary>
    Public Function RegistData6(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Entities are processed in list order. An exception from Update6 ends the
                    ' loop immediately and goes to the rollback in the Catch.
                    db.Update6(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Runs a range search through db.SelectListData2 with twelve start and end pairs of string
    ''' bounds, then returns a detached copy of the result. Nothing from the data layer gives
    ''' Nothing; an empty result gives an empty table with the full schema. This method passes every
    ''' bound through unchanged and applies no filtering of its own.
    ''' </summary>
    Public Function SelectListData2(ByVal strMitsumoriNo_S As String, _
                              ByVal strMitsumoriNo_E As String, _
                              ByVal strMitsumoriBi_S As String, _
                              ByVal strMitsumoriBi_E As String, _
                              ByVal strTokuiCD_S As String, _
                              ByVal strTokuiCD_E As String, _
                              ByVal strTokuiMei_S As String, _
                              ByVal strTokuiMei_E As String, _
                              ByVal strKojiMei_S As String, _
                              ByVal strKojiMei_E As String, _
                              ByVal strCyubunruiCD_S As String, _
                              ByVal strCyubunruiCD_E As String, _
                              ByVal strCyubunruiMei_S As String, _
                              ByVal strCyubunruiMei_E As String, _
                              ByVal strDaibunruiCD_S As String, _
                              ByVal strDaibunruiCD_E As String, _
                              ByVal strDaibunruiMei_S As String, _
                              ByVal strDaibunruiMei_E As String, _
                              ByVal strHinmeiKikakuCD_S As String, _
                              ByVal strHinmeiKikakuCD_E As String, _
                              ByVal strHinmei_S As String, _
                              ByVal strHinmei_E As String, _
                              ByVal strKikaku_S As String, _
                              ByVal strKikaku_E As String) As DataTable

        Dim data As DataTable
        Using db As New DBA.dbaMitsumoriHyoshi2
            ' All twenty-four bounds are passed by position in the same order as this method's
            ' parameters. Because every parameter is a String, inserting or reordering one here or
            ' in the data layer still compiles and shifts later bounds onto the wrong columns.
            Dim table As DataTable = db.SelectListData2(strMitsumoriNo_S, strMitsumoriNo_E, strMitsumoriBi_S, _
                                                          strMitsumoriBi_E, strTokuiCD_S, strTokuiCD_E, strTokuiMei_S, _
                                                          strTokuiMei_E, strKojiMei_S, strKojiMei_E, strCyubunruiCD_S, _
                                                          strCyubunruiCD_E, strCyubunruiMei_S, strCyubunruiMei_E, strDaibunruiCD_S, _
                                                          strDaibunruiCD_E, strDaibunruiMei_S, strDaibunruiMei_E, strHinmeiKikakuCD_S, _
                                                          strHinmeiKikakuCD_E, strHinmei_S, strHinmei_E, strKikaku_S, strKikaku_E)

            '※2013/07/30 見積鑑追加_S
            If IsNothing(table) Then
                ' Returning inside the Using block still disposes db before the caller receives
                ' Nothing.
                Return Nothing
            Else
                ' Copies the schema first and then imports each row, as SelectListData does. The
                ' caller therefore gets its own table whose row values and row states match the
                ' query result.
                data = table.Clone

                For Each row As DataRow In table.Rows
                    data.ImportRow(row)
                Next
            End If
            '※2013/07/30 見積鑑追加_E
        End Using
        Return data '値を返す

    End Function

    ''' <summary>
    ''' Runs a single db.Update7 for one key inside its own transaction. Any statements Update7
    ''' issues then commit together or are rolled back together. Unlike the list-based writers,
    ''' there is no loop, so exactly one data-layer call is made per invocation.
    ''' </summary>
    Public Function RegistData7(ByVal strAnkenNo As String) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                ' The key string is forwarded unchanged. Any checking of an empty or Nothing value
                ' is left to the data layer, and an exception from it follows the usual rollback,
                ' log and rethrow path.
                db.Update7(trn, strAnkenNo)

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Runs a single db.Update8 for one key and a machine string inside a dedicated transaction. It
    ''' returns True after Commit or rethrows after rolling back and logging.
    ''' </summary>
    Public Function RegistData8(ByVal strAnkenNo As String, ByVal strMachine As String) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                ' Key and machine are passed in that order. Both are strings, so swapping them at
                ' the call site would compile without warning.
                db.Update8(trn, strAnkenNo, strMachine)

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update9 to every entity in updArray inside one transaction, with all-or-nothing
    ''' completion. The connection, transaction and cleanup sequence is the same as in every other
    ''' writing method.
    ''' </summary>
    Public Function RegistData9(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Update9 receives the shared transaction for each entity. An exception ends
                    ' the loop at that entity and rolls back every earlier Update9 in the batch.
                    db.Update9(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update10 to every entity in updArray inside one transaction. Either the whole
    ''' batch commits or nothing changes, and the caller gets the logged exception.
    ''' </summary>
    Public Function RegistData10(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' List order decides the order of the Update10 calls on the transaction. An
                    ' empty list makes no calls but still commits.
                    db.Update10(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update11 to every entity in updArray in a single transaction, committing only
    ''' when every entity has been updated without an exception.
    ''' </summary>
    Public Function RegistData11(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' The first failing Update11 call, or a failed element cast, stops the loop,
                    ' and the rollback also undoes every entity updated earlier.
                    db.Update11(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update12 to every entity in updArray inside one transaction, rolling back,
    ''' logging and rethrowing on any failure and returning True only after Commit.
    ''' </summary>
    Public Function RegistData12(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Each entity is updated on the same transaction, so other ReadCommitted
                    ' sessions see none of the batch until the Commit.
                    db.Update12(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Runs the large multi-criteria search through db.SelectListData1B and returns a full copy of
    ''' its result. Most criteria are start and end string pairs, and the others are single strings,
    ''' plus one Boolean; every value is forwarded unchanged. Nothing from the data layer gives
    ''' Nothing; an empty result gives an empty table that keeps its columns.
    ''' </summary>
    Public Function SelectListData1B(ByVal strMitsumori_F As String, _
                                ByVal strMitsumori_T As String, _
                                ByVal strMitsumoriKanriNo_F As String, _
                                ByVal strMitsumoriKanriNo_T As String, _
                                ByVal strMitsumoriDate_F As String, _
                                ByVal strMitsumoriDate_T As String, _
                                ByVal strTantoCode_F As String, _
                                ByVal strTantoCode_T As String, _
                                ByVal strTantoName As String, _
                                ByVal strTantoNameK As String, _
                                ByVal strMitsumoriSyurui As String, _
                                ByVal strMitsumoriSyuruiK As String, _
                                ByVal strRevDate_F As String, _
                                ByVal strRevDate_T As String, _
                                ByVal strTokuisakiCode_F As String, _
                                ByVal strTokuisakiCode_T As String, _
                                ByVal strTokuisakiName As String, _
                                ByVal strTokuisakiNameK As String, _
                                ByVal strTokuisakiMei2 As String, _
                                ByVal strTokuisakiMei2K As String, _
                                ByVal strTokuisakiTanto As String, _
                                ByVal strTokuisakiTantoK As String, _
                                ByVal strKojiName As String, _
                                ByVal strKojiNameK As String, _
                                ByVal strKojiName2 As String, _
                                ByVal strKojiName2K As String, _
                                ByVal strSekouBasyo As String, _
                                ByVal strSekouBasyoK As String, _
                                ByVal strKouki As String, _
                                ByVal strKoukiK As String, _
                                ByVal strKoukiStart_F As String, _
                                ByVal strKoukiStart_T As String, _
                                ByVal strKoukiEnd_F As String, _
                                ByVal strKoukiEnd_T As String, _
                                ByVal strShiharaiJyoken As String, _
                                ByVal strShiharaiJyokenK As String, _
                                ByVal strYukoKigen As String, _
                                ByVal strYukoKigenK As String, _
                                ByVal strBiko1 As String, _
                                ByVal strBiko1K As String, _
                                ByVal strBiko2 As String, _
                                ByVal strBiko2K As String, _
                                ByVal strBiko3 As String, _
                                ByVal strBiko3K As String, _
                                ByVal strBiko4 As String, _
                                ByVal strBiko4K As String, _
                                ByVal strBiko5 As String, _
                                ByVal strBiko5K As String, _
                                ByVal strBikoWork As String, _
                                ByVal strBikoWorkK As String, _
                                ByVal strMitsumoriKin_F As String, _
                                ByVal strMitsumoriKin_T As String, _
                                ByVal strGenkaKin_F As String, _
                                ByVal strGenkaKin_T As String, _
                                ByVal strArariKin_F As String, _
                                ByVal strArariKin_T As String, _
                                ByVal strArariRitsu_F As String, _
                                ByVal strArariRitsu_T As String, _
                                ByVal strZeiRitsu_F As String, _
                                ByVal strZeiRitsu_T As String, _
                                ByVal strSyohiZei_F As String, _
                                ByVal strSyohiZei_T As String, _
                                ByVal strNetKingaku_F As String, _
                                ByVal strNetKingaku_T As String, _
                                ByVal strNetArariKingaku_F As String, _
                                ByVal strNetArariKingaku_T As String, _
                                ByVal strNetArariRitsu_F As String, _
                                ByVal strNetArariRitsu_T As String, _
                                ByVal strShiyoTanmatsu As String, _
                                ByVal strShiyoTanmatsuK As String, _
                                ByVal strBumonCode_F As String, _
                                ByVal strBumonCode_T As String, _
                                ByVal strBumonName As String, _
                                ByVal strBumonNameK As String, _
                                ByVal strKojiKubun1_F As String, _
                                ByVal strKojiKubun1_T As String, _
                                ByVal strKojiKubun1Name As String, _
                                ByVal strKojiKubun1NameK As String, _
                                ByVal strKojiKubun2_F As String, _
                                ByVal strKojiKubun2_T As String, _
                                ByVal strKojiKubun2Name As String, _
                                ByVal strKojiKubun2NameK As String, _
                                ByVal strKeiyakuKin_F As String, _
                                ByVal strKeiyakuKin_T As String, _
                                ByVal strKeiyakuDate_F As String, _
                                ByVal strKeiyakuDate_T As String, _
                                ByVal strKouzou As String, _
                                ByVal strKouzouK As String, _
                                ByVal strYouto As String, _
                                ByVal strYoutoK As String, _
                                ByVal strChijyouKaisu_F As String, _
                                ByVal strChijyouKaisu_T As String, _
                                ByVal strChikaKaisu_F As String, _
                                ByVal strChikaKaisu_T As String, _
                                ByVal strTakasa_F As String, _
                                ByVal strTakasa_T As String, _
                                ByVal strMuneya_F As String, _
                                ByVal strMuneya_T As String, _
                                ByVal strMunesu_F As String, _
                                ByVal strMunesu_T As String, _
                                ByVal strKosu_F As String, _
                                ByVal strKosu_T As String, _
                                ByVal strShikichi_F As String, _
                                ByVal strShikichi_T As String, _
                                ByVal strKensetsu_F As String, _
                                ByVal strKensetsu_T As String, _
                                ByVal strNobetoko_F As String, _
                                ByVal strNobetoko_T As String, _
                                ByVal strKenpei_F As String, _
                                ByVal strKenpei_T As String, _
                                ByVal strTsuboGenka_F As String, _
                                ByVal strTsuboGenka_T As String, _
                                ByVal strTsuboTeisyutu_F As String, _
                                ByVal strTsuboTeisyutu_T As String, _
                                ByVal strNyusatsuDate_F As String, _
                                ByVal strNyusatsuDate_T As String, _
                                ByVal strNyusatsuKin_F As String, _
                                ByVal strNyusatsuKin_T As String, _
                                ByVal strRakusatsuDate_F As String, _
                                ByVal strRakusatsuDate_T As String, _
                                ByVal strRakusatsuKin_F As String, _
                                ByVal strRakusatsuKin_T As String, _
                                ByVal strRakusatsuKaisya As String, _
                                ByVal strRakusatsuKaisyaK As String, _
                                ByVal strSyodanBi1_F As String, _
                                ByVal strSyodanBi1_T As String, _
                                ByVal strSyodanKbn1 As String, _
                                ByVal strSyodanKbn1K As String, _
                                ByVal strSyodanNaiyo1 As String, _
                                ByVal strSyodanNaiyo1K As String, _
                                ByVal strSyodanBi2_F As String, _
                                ByVal strSyodanBi2_T As String, _
                                ByVal strSyodanKbn2 As String, _
                                ByVal strSyodanKbn2K As String, _
                                ByVal strSyodanNaiyo2 As String, _
                                ByVal strSyodanNaiyo2K As String, _
                                ByVal strSyodanBi3_F As String, _
                                ByVal strSyodanBi3_T As String, _
                                ByVal strSyodanKbn3 As String, _
                                ByVal strSyodanKbn3K As String, _
                                ByVal strSyodanNaiyo3 As String, _
                                ByVal strSyodanNaiyo3K As String, _
                                ByVal strSyodanBi4_F As String, _
                                ByVal strSyodanBi4_T As String, _
                                ByVal strSyodanKbn4 As String, _
                                ByVal strSyodanKbn4K As String, _
                                ByVal strSyodanNaiyo4 As String, _
                                ByVal strSyodanNaiyo4K As String, _
                                ByVal strSyodanBi5_F As String, _
                                ByVal strSyodanBi5_T As String, _
                                ByVal strSyodanKbn5 As String, _
                                ByVal strSyodanKbn5K As String, _
                                ByVal strSyodanNaiyo5 As String, _
                                ByVal strSyodanNaiyo5K As String, _
                                ByVal strToki01 As String, _
                                ByVal strToki01K As String, _
                                ByVal strToki02 As String, _
                                ByVal strToki02K As String, _
                                ByVal strToki03 As String, _
                                ByVal strToki03K As String, _
                                ByVal strToki04 As String, _
                                ByVal strToki04K As String, _
                                ByVal strToki05 As String, _
                                ByVal strToki05K As String, _
                                ByVal strToki06 As String, _
                                ByVal strToki06K As String, _
                                ByVal strToki07 As String, _
                                ByVal strToki07K As String, _
                                ByVal strToki08 As String, _
                                ByVal strToki08K As String, _
                                ByVal strToki09 As String, _
                                ByVal strToki09K As String, _
                                ByVal strToki10 As String, _
                                ByVal strToki10K As String, _
                                ByVal strToki201 As String, _
                                ByVal strToki201K As String, _
                                ByVal strToki202 As String, _
                                ByVal strToki202K As String, _
                                ByVal strToki203 As String, _
                                ByVal strToki203K As String, _
                                ByVal strToki204 As String, _
                                ByVal strToki204K As String, _
                                ByVal strToki205 As String, _
                                ByVal strToki205K As String, _
                                ByVal strToki206 As String, _
                                ByVal strToki206K As String, _
                                ByVal strToki207 As String, _
                                ByVal strToki207K As String, _
                                ByVal strToki208 As String, _
                                ByVal strToki208K As String, _
                                ByVal strToki209 As String, _
                                ByVal strToki209K As String, _
                                ByVal strToki210 As String, _
                                ByVal strToki210K As String, _
                                ByVal strMemo1 As String, _
                                ByVal strMemo1K As String, _
                                ByVal strMemo2 As String, _
                                ByVal strMemo2K As String, _
                                ByVal strMemo3 As String, _
                                ByVal strMemo3K As String, _
                                ByVal strMemo4 As String, _
                                ByVal strMemo4K As String, _
                                ByVal strMemo5 As String, _
                                ByVal strMemo5K As String, _
                                ByVal strMemo6 As String, _
                                ByVal strMemo6K As String, _
                                ByVal strMemo7 As String, _
                                ByVal strMemo7K As String, _
                                ByVal strMemo8 As String, _
                                ByVal strMemo8K As String, _
                                ByVal strMemo9 As String, _
                                ByVal strMemo9K As String, _
                                ByVal strMemo10 As String, _
                                ByVal strMemo10K As String, _
                                ByVal strCyumon As String, _
                                ByVal strKeiyaku As String, _
                                ByVal strDekidaka As String, _
                                ByVal strMaeuke As String, _
                                ByVal strKojiDataUmu As String, _
                                ByVal strKojiNo_F As String, _
                                ByVal strKojiNo_T As String, _
                                ByVal strKojiDaicyoDate_F As String, _
                                ByVal strKojiDaicyoDate_T As String, _
                                ByVal strJyokyoCode_F As String, _
                                ByVal strJyokyoCode_T As String, _
                                ByVal strjyokyo As String, _
                                ByVal strjyokyoK As String, _
                                ByVal strDaihyoMitsumori As String, _
                                ByVal strMitsumoriSyoninTantoCD_F As String, _
                                ByVal strMitsumoriSyoninTantoCD_T As String, _
                                ByVal strMitsumoriSyoninHizuke_F As String, _
                                ByVal strMitsumoriSyoninHizuke_T As String, _
                                ByVal strMitsumoriSyoninSetteiCD_F As String, _
                                ByVal strMitsumoriSyoninSetteiCD_T As String, _
                                ByVal strMitsumoriSyoninJotaiCD_F As String, _
                                ByVal strMitsumoriSyoninJotaiCD_T As String, _
                                ByVal strJyucyuSyoninTantoCD_F As String, _
                                ByVal strJyucyuSyoninTantoCD_T As String, _
                                ByVal strJyucyuSyoninHizuke_F As String, _
                                ByVal strJyucyuSyoninHizuke_T As String, _
                                ByVal strJyucyuSyoninSetteiCD_F As String, _
                                ByVal strJyucyuSyoninSetteiCD_T As String, _
                                ByVal strJyucyuSyoninJotaiCD_F As String, _
                                ByVal strJyucyuSyoninJotaiCD_T As String, _
                                ByVal strSoshinTanmatsuNo As String, _
                                ByVal strSoshinTanmatsuNoK As String, _
                                ByVal strSoshinBi_F As String, _
                                ByVal strSoshinBi_T As String, _
                                ByVal strSoshinJikan_F As String, _
                                ByVal strSoshinJikan_T As String, _
                                ByVal strTatemonoNo_F As String, _
                                ByVal strTatemonoNo_T As String, _
                                ByVal strTatemonoMei As String, _
                                ByVal strTatemonoMeiK As String, _
                                ByVal strAnkenNo_F As String, _
                                ByVal strAnkenNo_T As String, _
                                ByVal strTorokuBi_F As String, _
                                ByVal strTorokuBi_T As String, _
                                ByVal strKoshinBi_F As String, _
                                ByVal strKoshinBi_T As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strTorokuUserK As String, _
                                ByVal strKoshinUser As String, _
                                ByVal strKoshinUserK As String, _
                                ByVal bolDelFlg As Boolean, _
                                ByVal strBukkenTorokuBi_F As String, _
                                ByVal strBukkenTorokuBi_T As String, _
                                ByVal strBukkenKoshinBi_F As String, _
                                ByVal strBukkenKoshinBi_T As String, _
                                ByVal strBukkenTorokuUser As String, _
                                ByVal strBukkenTorokuUserK As String, _
                                ByVal strBukkenKoshinUser As String, _
                                ByVal strBukkenKoshinUserK As String, _
                                ByVal strMitsumoriKinZeikomi_F As String, _
                                ByVal strMitsumoriKinZeikomi_T As String, _
                                ByVal strHinmeiKikakumei As String) As DataTable

        ' Assigned only in the Else branch below; the Nothing case returns before the final
        ' Return.
        Dim data As DataTable

        Using db As New dbaMitsumoriHyoshi2
            ' Every argument is passed by position in exactly the order of this method's
            ' signature, with the Boolean placed among the strings. A parameter added or moved
            ' here must be added or moved at the same position in the data layer too. With almost
            ' all parameters typed String, a mismatch would compile and apply a value to the wrong
            ' criterion.
            Dim table As DataTable = db.SelectListData1B(strMitsumori_F, strMitsumori_T, strMitsumoriKanriNo_F, strMitsumoriKanriNo_T, strMitsumoriDate_F, strMitsumoriDate_T, strTantoCode_F, strTantoCode_T, strTantoName, strTantoNameK, strMitsumoriSyurui, strMitsumoriSyuruiK, strRevDate_F, strRevDate_T, strTokuisakiCode_F, strTokuisakiCode_T, strTokuisakiName, strTokuisakiNameK, strTokuisakiMei2, strTokuisakiMei2K, strTokuisakiTanto, strTokuisakiTantoK, strKojiName, strKojiNameK, strKojiName2, strKojiName2K, strSekouBasyo, strSekouBasyoK, strKouki, strKoukiK, strKoukiStart_F, strKoukiStart_T, strKoukiEnd_F, strKoukiEnd_T, strShiharaiJyoken, strShiharaiJyokenK, strYukoKigen, strYukoKigenK, strBiko1, strBiko1K, strBiko2, strBiko2K, strBiko3, strBiko3K, strBiko4, strBiko4K, strBiko5, strBiko5K, strBikoWork, strBikoWorkK, strMitsumoriKin_F, strMitsumoriKin_T, strGenkaKin_F, strGenkaKin_T, strArariKin_F, strArariKin_T, strArariRitsu_F, strArariRitsu_T, strZeiRitsu_F, strZeiRitsu_T, strSyohiZei_F, strSyohiZei_T, strNetKingaku_F, strNetKingaku_T, strNetArariKingaku_F, strNetArariKingaku_T, strNetArariRitsu_F, strNetArariRitsu_T, strShiyoTanmatsu, strShiyoTanmatsuK, strBumonCode_F, strBumonCode_T, strBumonName, strBumonNameK, strKojiKubun1_F, strKojiKubun1_T, strKojiKubun1Name, strKojiKubun1NameK, strKojiKubun2_F, strKojiKubun2_T, strKojiKubun2Name, strKojiKubun2NameK, strKeiyakuKin_F, strKeiyakuKin_T, strKeiyakuDate_F, strKeiyakuDate_T, strKouzou, strKouzouK, strYouto, strYoutoK, strChijyouKaisu_F, strChijyouKaisu_T, strChikaKaisu_F, strChikaKaisu_T, strTakasa_F, strTakasa_T, strMuneya_F, strMuneya_T, strMunesu_F, strMunesu_T, strKosu_F, strKosu_T, strShikichi_F, strShikichi_T, strKensetsu_F, strKensetsu_T, strNobetoko_F, strNobetoko_T, strKenpei_F, strKenpei_T, strTsuboGenka_F, strTsuboGenka_T, strTsuboTeisyutu_F, strTsuboTeisyutu_T, strNyusatsuDate_F, strNyusatsuDate_T, strNyusatsuKin_F, strNyusatsuKin_T, strRakusatsuDate_F, strRakusatsuDate_T, strRakusatsuKin_F, strRakusatsuKin_T, strRakusatsuKaisya, strRakusatsuKaisyaK, strSyodanBi1_F, strSyodanBi1_T, strSyodanKbn1, strSyodanKbn1K, strSyodanNaiyo1, strSyodanNaiyo1K, strSyodanBi2_F, strSyodanBi2_T, strSyodanKbn2, strSyodanKbn2K, strSyodanNaiyo2, strSyodanNaiyo2K, strSyodanBi3_F, strSyodanBi3_T, strSyodanKbn3, strSyodanKbn3K, strSyodanNaiyo3, strSyodanNaiyo3K, strSyodanBi4_F, strSyodanBi4_T, strSyodanKbn4, strSyodanKbn4K, strSyodanNaiyo4, strSyodanNaiyo4K, strSyodanBi5_F, strSyodanBi5_T, strSyodanKbn5, strSyodanKbn5K, strSyodanNaiyo5, strSyodanNaiyo5K, strToki01, strToki01K, strToki02, strToki02K, strToki03, strToki03K, strToki04, strToki04K, strToki05, strToki05K, strToki06, strToki06K, strToki07, strToki07K, strToki08, strToki08K, strToki09, strToki09K, strToki10, strToki10K, strToki201, strToki201K, strToki202, strToki202K, strToki203, strToki203K, strToki204, strToki204K, strToki205, strToki205K, strToki206, strToki206K, strToki207, strToki207K, strToki208, strToki208K, strToki209, strToki209K, strToki210, strToki210K, strMemo1, strMemo1K, strMemo2, strMemo2K, strMemo3, strMemo3K, strMemo4, strMemo4K, strMemo5, strMemo5K, strMemo6, strMemo6K, strMemo7, strMemo7K, strMemo8, strMemo8K, strMemo9, strMemo9K, strMemo10, strMemo10K, strCyumon, strKeiyaku, strDekidaka, strMaeuke, strKojiDataUmu, strKojiNo_F, strKojiNo_T, strKojiDaicyoDate_F, strKojiDaicyoDate_T, strJyokyoCode_F, strJyokyoCode_T, strjyokyo, strjyokyoK, strDaihyoMitsumori, strMitsumoriSyoninTantoCD_F, strMitsumoriSyoninTantoCD_T, strMitsumoriSyoninHizuke_F, strMitsumoriSyoninHizuke_T, strMitsumoriSyoninSetteiCD_F, strMitsumoriSyoninSetteiCD_T, strMitsumoriSyoninJotaiCD_F, strMitsumoriSyoninJotaiCD_T, strJyucyuSyoninTantoCD_F, strJyucyuSyoninTantoCD_T, strJyucyuSyoninHizuke_F, strJyucyuSyoninHizuke_T, strJyucyuSyoninSetteiCD_F, strJyucyuSyoninSetteiCD_T, strJyucyuSyoninJotaiCD_F, strJyucyuSyoninJotaiCD_T, strSoshinTanmatsuNo, strSoshinTanmatsuNoK, strSoshinBi_F, strSoshinBi_T, strSoshinJikan_F, strSoshinJikan_T, strTatemonoNo_F, strTatemonoNo_T, strTatemonoMei, strTatemonoMeiK, strAnkenNo_F, strAnkenNo_T, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strTorokuUserK, strKoshinUser, strKoshinUserK, bolDelFlg, strBukkenTorokuBi_F, strBukkenTorokuBi_T, strBukkenKoshinBi_F, strBukkenKoshinBi_T, strBukkenTorokuUser, strBukkenTorokuUserK, strBukkenKoshinUser, strBukkenKoshinUserK, strMitsumoriKinZeikomi_F, strMitsumoriKinZeikomi_T, strHinmeiKikakumei)
            If IsNothing(table) Then
                Return Nothing
            Else
                ' Copy duplicates the schema and all rows in one step, giving the same detached
                ' result as the Clone and ImportRow loop used by the other list readers. The
                ' caller's table is a separate instance from the one the data layer produced.
                data = table.Copy
            End If

        End Using
        ' db has been disposed at End Using; the copy returned here does not depend on it.
        Return data '値を返す

    End Function

    ''' <summary>
    ''' Runs the same search as SelectListData1B through db.SelectListData1C, with two extra
    ''' arguments at the end: a login code string and a Boolean. These two are forwarded unchanged,
    ''' and any effect they have on the rows returned comes from the data layer.
    ''' </summary>
    Public Function SelectListData1C(ByVal strMitsumori_F As String, _
                                ByVal strMitsumori_T As String, _
                                ByVal strMitsumoriKanriNo_F As String, _
                                ByVal strMitsumoriKanriNo_T As String, _
                                ByVal strMitsumoriDate_F As String, _
                                ByVal strMitsumoriDate_T As String, _
                                ByVal strTantoCode_F As String, _
                                ByVal strTantoCode_T As String, _
                                ByVal strTantoName As String, _
                                ByVal strTantoNameK As String, _
                                ByVal strMitsumoriSyurui As String, _
                                ByVal strMitsumoriSyuruiK As String, _
                                ByVal strRevDate_F As String, _
                                ByVal strRevDate_T As String, _
                                ByVal strTokuisakiCode_F As String, _
                                ByVal strTokuisakiCode_T As String, _
                                ByVal strTokuisakiName As String, _
                                ByVal strTokuisakiNameK As String, _
                                ByVal strTokuisakiMei2 As String, _
                                ByVal strTokuisakiMei2K As String, _
                                ByVal strTokuisakiTanto As String, _
                                ByVal strTokuisakiTantoK As String, _
                                ByVal strKojiName As String, _
                                ByVal strKojiNameK As String, _
                                ByVal strKojiName2 As String, _
                                ByVal strKojiName2K As String, _
                                ByVal strSekouBasyo As String, _
                                ByVal strSekouBasyoK As String, _
                                ByVal strKouki As String, _
                                ByVal strKoukiK As String, _
                                ByVal strKoukiStart_F As String, _
                                ByVal strKoukiStart_T As String, _
                                ByVal strKoukiEnd_F As String, _
                                ByVal strKoukiEnd_T As String, _
                                ByVal strShiharaiJyoken As String, _
                                ByVal strShiharaiJyokenK As String, _
                                ByVal strYukoKigen As String, _
                                ByVal strYukoKigenK As String, _
                                ByVal strBiko1 As String, _
                                ByVal strBiko1K As String, _
                                ByVal strBiko2 As String, _
                                ByVal strBiko2K As String, _
                                ByVal strBiko3 As String, _
                                ByVal strBiko3K As String, _
                                ByVal strBiko4 As String, _
                                ByVal strBiko4K As String, _
                                ByVal strBiko5 As String, _
                                ByVal strBiko5K As String, _
                                ByVal strBikoWork As String, _
                                ByVal strBikoWorkK As String, _
                                ByVal strMitsumoriKin_F As String, _
                                ByVal strMitsumoriKin_T As String, _
                                ByVal strGenkaKin_F As String, _
                                ByVal strGenkaKin_T As String, _
                                ByVal strArariKin_F As String, _
                                ByVal strArariKin_T As String, _
                                ByVal strArariRitsu_F As String, _
                                ByVal strArariRitsu_T As String, _
                                ByVal strZeiRitsu_F As String, _
                                ByVal strZeiRitsu_T As String, _
                                ByVal strSyohiZei_F As String, _
                                ByVal strSyohiZei_T As String, _
                                ByVal strNetKingaku_F As String, _
                                ByVal strNetKingaku_T As String, _
                                ByVal strNetArariKingaku_F As String, _
                                ByVal strNetArariKingaku_T As String, _
                                ByVal strNetArariRitsu_F As String, _
                                ByVal strNetArariRitsu_T As String, _
                                ByVal strShiyoTanmatsu As String, _
                                ByVal strShiyoTanmatsuK As String, _
                                ByVal strBumonCode_F As String, _
                                ByVal strBumonCode_T As String, _
                                ByVal strBumonName As String, _
                                ByVal strBumonNameK As String, _
                                ByVal strKojiKubun1_F As String, _
                                ByVal strKojiKubun1_T As String, _
                                ByVal strKojiKubun1Name As String, _
                                ByVal strKojiKubun1NameK As String, _
                                ByVal strKojiKubun2_F As String, _
                                ByVal strKojiKubun2_T As String, _
                                ByVal strKojiKubun2Name As String, _
                                ByVal strKojiKubun2NameK As String, _
                                ByVal strKeiyakuKin_F As String, _
                                ByVal strKeiyakuKin_T As String, _
                                ByVal strKeiyakuDate_F As String, _
                                ByVal strKeiyakuDate_T As String, _
                                ByVal strKouzou As String, _
                                ByVal strKouzouK As String, _
                                ByVal strYouto As String, _
                                ByVal strYoutoK As String, _
                                ByVal strChijyouKaisu_F As String, _
                                ByVal strChijyouKaisu_T As String, _
                                ByVal strChikaKaisu_F As String, _
                                ByVal strChikaKaisu_T As String, _
                                ByVal strTakasa_F As String, _
                                ByVal strTakasa_T As String, _
                                ByVal strMuneya_F As String, _
                                ByVal strMuneya_T As String, _
                                ByVal strMunesu_F As String, _
                                ByVal strMunesu_T As String, _
                                ByVal strKosu_F As String, _
                                ByVal strKosu_T As String, _
                                ByVal strShikichi_F As String, _
                                ByVal strShikichi_T As String, _
                                ByVal strKensetsu_F As String, _
                                ByVal strKensetsu_T As String, _
                                ByVal strNobetoko_F As String, _
                                ByVal strNobetoko_T As String, _
                                ByVal strKenpei_F As String, _
                                ByVal strKenpei_T As String, _
                                ByVal strTsuboGenka_F As String, _
                                ByVal strTsuboGenka_T As String, _
                                ByVal strTsuboTeisyutu_F As String, _
                                ByVal strTsuboTeisyutu_T As String, _
                                ByVal strNyusatsuDate_F As String, _
                                ByVal strNyusatsuDate_T As String, _
                                ByVal strNyusatsuKin_F As String, _
                                ByVal strNyusatsuKin_T As String, _
                                ByVal strRakusatsuDate_F As String, _
                                ByVal strRakusatsuDate_T As String, _
                                ByVal strRakusatsuKin_F As String, _
                                ByVal strRakusatsuKin_T As String, _
                                ByVal strRakusatsuKaisya As String, _
                                ByVal strRakusatsuKaisyaK As String, _
                                ByVal strSyodanBi1_F As String, _
                                ByVal strSyodanBi1_T As String, _
                                ByVal strSyodanKbn1 As String, _
                                ByVal strSyodanKbn1K As String, _
                                ByVal strSyodanNaiyo1 As String, _
                                ByVal strSyodanNaiyo1K As String, _
                                ByVal strSyodanBi2_F As String, _
                                ByVal strSyodanBi2_T As String, _
                                ByVal strSyodanKbn2 As String, _
                                ByVal strSyodanKbn2K As String, _
                                ByVal strSyodanNaiyo2 As String, _
                                ByVal strSyodanNaiyo2K As String, _
                                ByVal strSyodanBi3_F As String, _
                                ByVal strSyodanBi3_T As String, _
                                ByVal strSyodanKbn3 As String, _
                                ByVal strSyodanKbn3K As String, _
                                ByVal strSyodanNaiyo3 As String, _
                                ByVal strSyodanNaiyo3K As String, _
                                ByVal strSyodanBi4_F As String, _
                                ByVal strSyodanBi4_T As String, _
                                ByVal strSyodanKbn4 As String, _
                                ByVal strSyodanKbn4K As String, _
                                ByVal strSyodanNaiyo4 As String, _
                                ByVal strSyodanNaiyo4K As String, _
                                ByVal strSyodanBi5_F As String, _
                                ByVal strSyodanBi5_T As String, _
                                ByVal strSyodanKbn5 As String, _
                                ByVal strSyodanKbn5K As String, _
                                ByVal strSyodanNaiyo5 As String, _
                                ByVal strSyodanNaiyo5K As String, _
                                ByVal strToki01 As String, _
                                ByVal strToki01K As String, _
                                ByVal strToki02 As String, _
                                ByVal strToki02K As String, _
                                ByVal strToki03 As String, _
                                ByVal strToki03K As String, _
                                ByVal strToki04 As String, _
                                ByVal strToki04K As String, _
                                ByVal strToki05 As String, _
                                ByVal strToki05K As String, _
                                ByVal strToki06 As String, _
                                ByVal strToki06K As String, _
                                ByVal strToki07 As String, _
                                ByVal strToki07K As String, _
                                ByVal strToki08 As String, _
                                ByVal strToki08K As String, _
                                ByVal strToki09 As String, _
                                ByVal strToki09K As String, _
                                ByVal strToki10 As String, _
                                ByVal strToki10K As String, _
                                ByVal strToki201 As String, _
                                ByVal strToki201K As String, _
                                ByVal strToki202 As String, _
                                ByVal strToki202K As String, _
                                ByVal strToki203 As String, _
                                ByVal strToki203K As String, _
                                ByVal strToki204 As String, _
                                ByVal strToki204K As String, _
                                ByVal strToki205 As String, _
                                ByVal strToki205K As String, _
                                ByVal strToki206 As String, _
                                ByVal strToki206K As String, _
                                ByVal strToki207 As String, _
                                ByVal strToki207K As String, _
                                ByVal strToki208 As String, _
                                ByVal strToki208K As String, _
                                ByVal strToki209 As String, _
                                ByVal strToki209K As String, _
                                ByVal strToki210 As String, _
                                ByVal strToki210K As String, _
                                ByVal strMemo1 As String, _
                                ByVal strMemo1K As String, _
                                ByVal strMemo2 As String, _
                                ByVal strMemo2K As String, _
                                ByVal strMemo3 As String, _
                                ByVal strMemo3K As String, _
                                ByVal strMemo4 As String, _
                                ByVal strMemo4K As String, _
                                ByVal strMemo5 As String, _
                                ByVal strMemo5K As String, _
                                ByVal strMemo6 As String, _
                                ByVal strMemo6K As String, _
                                ByVal strMemo7 As String, _
                                ByVal strMemo7K As String, _
                                ByVal strMemo8 As String, _
                                ByVal strMemo8K As String, _
                                ByVal strMemo9 As String, _
                                ByVal strMemo9K As String, _
                                ByVal strMemo10 As String, _
                                ByVal strMemo10K As String, _
                                ByVal strCyumon As String, _
                                ByVal strKeiyaku As String, _
                                ByVal strDekidaka As String, _
                                ByVal strMaeuke As String, _
                                ByVal strKojiDataUmu As String, _
                                ByVal strKojiNo_F As String, _
                                ByVal strKojiNo_T As String, _
                                ByVal strKojiDaicyoDate_F As String, _
                                ByVal strKojiDaicyoDate_T As String, _
                                ByVal strJyokyoCode_F As String, _
                                ByVal strJyokyoCode_T As String, _
                                ByVal strjyokyo As String, _
                                ByVal strjyokyoK As String, _
                                ByVal strDaihyoMitsumori As String, _
                                ByVal strMitsumoriSyoninTantoCD_F As String, _
                                ByVal strMitsumoriSyoninTantoCD_T As String, _
                                ByVal strMitsumoriSyoninHizuke_F As String, _
                                ByVal strMitsumoriSyoninHizuke_T As String, _
                                ByVal strMitsumoriSyoninSetteiCD_F As String, _
                                ByVal strMitsumoriSyoninSetteiCD_T As String, _
                                ByVal strMitsumoriSyoninJotaiCD_F As String, _
                                ByVal strMitsumoriSyoninJotaiCD_T As String, _
                                ByVal strJyucyuSyoninTantoCD_F As String, _
                                ByVal strJyucyuSyoninTantoCD_T As String, _
                                ByVal strJyucyuSyoninHizuke_F As String, _
                                ByVal strJyucyuSyoninHizuke_T As String, _
                                ByVal strJyucyuSyoninSetteiCD_F As String, _
                                ByVal strJyucyuSyoninSetteiCD_T As String, _
                                ByVal strJyucyuSyoninJotaiCD_F As String, _
                                ByVal strJyucyuSyoninJotaiCD_T As String, _
                                ByVal strSoshinTanmatsuNo As String, _
                                ByVal strSoshinTanmatsuNoK As String, _
                                ByVal strSoshinBi_F As String, _
                                ByVal strSoshinBi_T As String, _
                                ByVal strSoshinJikan_F As String, _
                                ByVal strSoshinJikan_T As String, _
                                ByVal strTatemonoNo_F As String, _
                                ByVal strTatemonoNo_T As String, _
                                ByVal strTatemonoMei As String, _
                                ByVal strTatemonoMeiK As String, _
                                ByVal strAnkenNo_F As String, _
                                ByVal strAnkenNo_T As String, _
                                ByVal strTorokuBi_F As String, _
                                ByVal strTorokuBi_T As String, _
                                ByVal strKoshinBi_F As String, _
                                ByVal strKoshinBi_T As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strTorokuUserK As String, _
                                ByVal strKoshinUser As String, _
                                ByVal strKoshinUserK As String, _
                                ByVal bolDelFlg As Boolean, _
                                ByVal strBukkenTorokuBi_F As String, _
                                ByVal strBukkenTorokuBi_T As String, _
                                ByVal strBukkenKoshinBi_F As String, _
                                ByVal strBukkenKoshinBi_T As String, _
                                ByVal strBukkenTorokuUser As String, _
                                ByVal strBukkenTorokuUserK As String, _
                                ByVal strBukkenKoshinUser As String, _
                                ByVal strBukkenKoshinUserK As String, _
                                ByVal strMitsumoriKinZeikomi_F As String, _
                                ByVal strMitsumoriKinZeikomi_T As String, _
                                ByVal strHinmeiKikakumei As String, _
                                ByVal strLoginTantoCD As String, _
                                ByVal blnJSyoninKbn As Boolean) As DataTable

        Dim data As DataTable

        Using db As New dbaMitsumoriHyoshi2
            ' Uses the same positional order as SelectListData1B, with the login code and the
            ' Boolean appended last. Keeping the shared part of the two argument lists aligned
            ' lets a criterion added to one method be mirrored in the other at the same position.
            Dim table As DataTable = db.SelectListData1C(strMitsumori_F, strMitsumori_T, strMitsumoriKanriNo_F, strMitsumoriKanriNo_T, strMitsumoriDate_F, strMitsumoriDate_T, strTantoCode_F, strTantoCode_T, strTantoName, strTantoNameK, strMitsumoriSyurui, strMitsumoriSyuruiK, strRevDate_F, strRevDate_T, strTokuisakiCode_F, strTokuisakiCode_T, strTokuisakiName, strTokuisakiNameK, strTokuisakiMei2, strTokuisakiMei2K, strTokuisakiTanto, strTokuisakiTantoK, strKojiName, strKojiNameK, strKojiName2, strKojiName2K, strSekouBasyo, strSekouBasyoK, strKouki, strKoukiK, strKoukiStart_F, strKoukiStart_T, strKoukiEnd_F, strKoukiEnd_T, strShiharaiJyoken, strShiharaiJyokenK, strYukoKigen, strYukoKigenK, strBiko1, strBiko1K, strBiko2, strBiko2K, strBiko3, strBiko3K, strBiko4, strBiko4K, strBiko5, strBiko5K, strBikoWork, strBikoWorkK, strMitsumoriKin_F, strMitsumoriKin_T, strGenkaKin_F, strGenkaKin_T, strArariKin_F, strArariKin_T, strArariRitsu_F, strArariRitsu_T, strZeiRitsu_F, strZeiRitsu_T, strSyohiZei_F, strSyohiZei_T, strNetKingaku_F, strNetKingaku_T, strNetArariKingaku_F, strNetArariKingaku_T, strNetArariRitsu_F, strNetArariRitsu_T, strShiyoTanmatsu, strShiyoTanmatsuK, strBumonCode_F, strBumonCode_T, strBumonName, strBumonNameK, strKojiKubun1_F, strKojiKubun1_T, strKojiKubun1Name, strKojiKubun1NameK, strKojiKubun2_F, strKojiKubun2_T, strKojiKubun2Name, strKojiKubun2NameK, strKeiyakuKin_F, strKeiyakuKin_T, strKeiyakuDate_F, strKeiyakuDate_T, strKouzou, strKouzouK, strYouto, strYoutoK, strChijyouKaisu_F, strChijyouKaisu_T, strChikaKaisu_F, strChikaKaisu_T, strTakasa_F, strTakasa_T, strMuneya_F, strMuneya_T, strMunesu_F, strMunesu_T, strKosu_F, strKosu_T, strShikichi_F, strShikichi_T, strKensetsu_F, strKensetsu_T, strNobetoko_F, strNobetoko_T, strKenpei_F, strKenpei_T, strTsuboGenka_F, strTsuboGenka_T, strTsuboTeisyutu_F, strTsuboTeisyutu_T, strNyusatsuDate_F, strNyusatsuDate_T, strNyusatsuKin_F, strNyusatsuKin_T, strRakusatsuDate_F, strRakusatsuDate_T, strRakusatsuKin_F, strRakusatsuKin_T, strRakusatsuKaisya, strRakusatsuKaisyaK, strSyodanBi1_F, strSyodanBi1_T, strSyodanKbn1, strSyodanKbn1K, strSyodanNaiyo1, strSyodanNaiyo1K, strSyodanBi2_F, strSyodanBi2_T, strSyodanKbn2, strSyodanKbn2K, strSyodanNaiyo2, strSyodanNaiyo2K, strSyodanBi3_F, strSyodanBi3_T, strSyodanKbn3, strSyodanKbn3K, strSyodanNaiyo3, strSyodanNaiyo3K, strSyodanBi4_F, strSyodanBi4_T, strSyodanKbn4, strSyodanKbn4K, strSyodanNaiyo4, strSyodanNaiyo4K, strSyodanBi5_F, strSyodanBi5_T, strSyodanKbn5, strSyodanKbn5K, strSyodanNaiyo5, strSyodanNaiyo5K, strToki01, strToki01K, strToki02, strToki02K, strToki03, strToki03K, strToki04, strToki04K, strToki05, strToki05K, strToki06, strToki06K, strToki07, strToki07K, strToki08, strToki08K, strToki09, strToki09K, strToki10, strToki10K, strToki201, strToki201K, strToki202, strToki202K, strToki203, strToki203K, strToki204, strToki204K, strToki205, strToki205K, strToki206, strToki206K, strToki207, strToki207K, strToki208, strToki208K, strToki209, strToki209K, strToki210, strToki210K, strMemo1, strMemo1K, strMemo2, strMemo2K, strMemo3, strMemo3K, strMemo4, strMemo4K, strMemo5, strMemo5K, strMemo6, strMemo6K, strMemo7, strMemo7K, strMemo8, strMemo8K, strMemo9, strMemo9K, strMemo10, strMemo10K, strCyumon, strKeiyaku, strDekidaka, strMaeuke, strKojiDataUmu, strKojiNo_F, strKojiNo_T, strKojiDaicyoDate_F, strKojiDaicyoDate_T, strJyokyoCode_F, strJyokyoCode_T, strjyokyo, strjyokyoK, strDaihyoMitsumori, strMitsumoriSyoninTantoCD_F, strMitsumoriSyoninTantoCD_T, strMitsumoriSyoninHizuke_F, strMitsumoriSyoninHizuke_T, strMitsumoriSyoninSetteiCD_F, strMitsumoriSyoninSetteiCD_T, strMitsumoriSyoninJotaiCD_F, strMitsumoriSyoninJotaiCD_T, strJyucyuSyoninTantoCD_F, strJyucyuSyoninTantoCD_T, strJyucyuSyoninHizuke_F, strJyucyuSyoninHizuke_T, strJyucyuSyoninSetteiCD_F, strJyucyuSyoninSetteiCD_T, strJyucyuSyoninJotaiCD_F, strJyucyuSyoninJotaiCD_T, strSoshinTanmatsuNo, strSoshinTanmatsuNoK, strSoshinBi_F, strSoshinBi_T, strSoshinJikan_F, strSoshinJikan_T, strTatemonoNo_F, strTatemonoNo_T, strTatemonoMei, strTatemonoMeiK, strAnkenNo_F, strAnkenNo_T, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strTorokuUserK, strKoshinUser, strKoshinUserK, bolDelFlg, strBukkenTorokuBi_F, strBukkenTorokuBi_T, strBukkenKoshinBi_F, strBukkenKoshinBi_T, strBukkenTorokuUser, strBukkenTorokuUserK, strBukkenKoshinUser, strBukkenKoshinUserK, strMitsumoriKinZeikomi_F, strMitsumoriKinZeikomi_T, strHinmeiKikakumei, strLoginTantoCD, blnJSyoninKbn)
            If IsNothing(table) Then
                Return Nothing
            Else
                ' Returns an independent full copy of the result, so the caller may edit or bind
                ' it without affecting the data layer's table.
                data = table.Copy
            End If

        End Using
        Return data '値を返す

    End Function

    ''' <summary>
    ''' Returns the integer db.SelectAnkenCount produces for the given key, without transaction or
    ''' exception handling. Any database error reaches the caller unlogged, unlike the writing
    ''' methods.
    ''' </summary>
    Public Function SelectAnkenCount(ByVal strAnkenNo As String) As Integer
        ' The zero only covers the compiler's definite assignment rule. The value actually
        ' returned is always the data layer's result, because an exception leaves the method
        ' before the Return.
        Dim retValue As Integer = 0 '0です
        Using db As New dbaMitsumoriHyoshi2
            retValue = db.SelectAnkenCount(strAnkenNo)
        End Using
        Return retValue
    End Function

    '※2013/07/30 見積鑑追加_S
    Public Function SelectListData3(ByVal strKensakuJoken As String) As DataTable

        ' Reads a list for one criterion string through db.SelectListData3 and returns a detached
        ' copy. The string is passed through unchanged. Nothing from the data layer gives Nothing,
        ' and an empty result gives an empty table with the full schema.
        Dim data As DataTable
        Using db As New DBA.dbaMitsumoriHyoshi2
            ' The Nothing check below must come before Clone, because calling Clone on a Nothing
            ' table would raise NullReferenceException.
            Dim table As DataTable = db.SelectListData3(strKensakuJoken)

            If IsNothing(table) Then
                Return Nothing
            Else
                ' Clone followed by ImportRow gives the caller its own table with the same columns
                ' and rows as the query result.
                data = table.Clone

                For Each row As DataRow In table.Rows
                    data.ImportRow(row)
                Next
            End If
        End Using
        Return data '値を返す

    End Function

    ''' <summary>
    ''' Reads a list filtered by one string argument through db.SelectListData4, copying the result
    ''' the same way as SelectListData3. Callers receive Nothing only when the data layer returns
    ''' Nothing.
    ''' </summary>
    Public Function SelectListData4(ByVal strSyoninKbn As String) As DataTable

        Dim data As DataTable
        Using db As New DBA.dbaMitsumoriHyoshi2
            Dim table As DataTable = db.SelectListData4(strSyoninKbn)

            If IsNothing(table) Then
                Return Nothing
            Else
                ' The copy is filled row by row, so a result of n rows produces a returned table
                ' of n rows in the same order.
                data = table.Clone

                For Each row As DataRow In table.Rows
                    data.ImportRow(row)
                Next
            End If
        End Using
        Return data '値を返す

    End Function
    '※2013/07/30 見積鑑追加_E


    Public Function RegistData13(ByVal updArray As ArrayList) As Boolean

        ' RegistData13 applies db.Update13 to every entity in updArray inside its own transaction.
        ' These two variables start as Nothing so the Catch and Finally blocks can tell whether
        ' setup reached the connection and the transaction before a failure.
        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Each entity's Update13 call uses the shared transaction. A failure on any
                    ' entity rolls back the whole batch, and the logged exception is rethrown to
                    ' the caller.
                    db.Update13(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update14 to every entity in updArray inside one transaction, with the same
    ''' commit, rollback, logging and disposal sequence as the other list-based writers.
    ''' </summary>
    Public Function RegistData14(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' List order sets the call order. The loop stops at the first exception, and
                    ' the rollback undoes every earlier Update14 in the batch.
                    db.Update14(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Reads a list for one string argument through db.SelectListData5 and returns a detached copy
    ''' of the result. The argument is forwarded unchanged, and a Nothing result from the data layer
    ''' is returned as Nothing.
    ''' </summary>
    Public Function SelectListData5(ByVal strRevDate_F As String) As DataTable

        Dim data As DataTable
        Using db As New DBA.dbaMitsumoriHyoshi2
            Dim table As DataTable = db.SelectListData5(strRevDate_F)

            If IsNothing(table) Then
                Return Nothing
            Else
                ' The schema is cloned before any row is imported. ImportRow then keeps each row's
                ' values and state, so the returned table matches the query result row for row.
                data = table.Clone

                For Each row As DataRow In table.Rows
                    data.ImportRow(row)
                Next
            End If
        End Using
        Return data '値を返す

    End Function
    ''' <summary>
    ''' Asks db.Exists2 whether the given value exists and returns the answer. Although the data
    ''' layer gives a Boolean, the declared return type is String.
    ''' </summary>
    Public Function isExists2(ByVal FrmNm As String) As String
        ' Holds the data layer's Boolean answer until it is returned after db has been disposed.
        Dim Exists As Boolean
        Using db As New dbaMitsumoriHyoshi2
            Exists = db.Exists2(FrmNm)
        End Using
        ' Returning a Boolean from a function declared As String converts it to its string form.
        ' Callers therefore receive "True" or "False", not a Boolean, and must compare the text.
        Return Exists
    End Function
    ''' <summary>
    ''' Applies db.Update15 to every entity in updArray inside one transaction, committing the batch
    ''' as a whole. On failure it rolls back, logs and rethrows, so it only ever returns True.
    ''' </summary>
    Public Function RegistData15(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Each element is cast to entityMitsumoriHyoshi2 and updated on the shared
                    ' transaction. A failed cast or update ends the loop and discards the whole
                    ' batch.
                    db.Update15(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update16 to every entity in updArray in a single transaction, so either every
    ''' entity is updated or none is.
    ''' </summary>
    Public Function RegistData16(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' Update16 runs once per entity in list order. An empty updArray makes no
                    ' calls and commits an empty transaction.
                    db.Update16(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Applies db.Update17 to every entity in updArray inside one transaction, with the same
    ''' all-or-nothing outcome and exception handling as the other list-based writers.
    ''' </summary>
    Public Function RegistData17(ByVal updArray As ArrayList) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                For Each RegMB As entityMitsumoriHyoshi2 In updArray
                    ' An exception from any Update17 call leaves the loop and goes to the
                    ' rollback, so earlier entities in the list are restored too.
                    db.Update17(trn, RegMB)
                Next

            End Using

            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Runs a single db.Update18 for one number inside a dedicated transaction, so every statement
    ''' Update18 issues commits together. It returns True after Commit and otherwise rolls back,
    ''' logs and rethrows.
    ''' </summary>
    Public Function RegistData18(ByVal strMitsumoriNo As String) As Boolean

        Dim conn As System.Data.IDbConnection = Nothing
        Dim trn As System.Data.IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            trn = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using db As New dbaMitsumoriHyoshi2

                ' The number is forwarded unchanged. Any checking of an empty or Nothing value is
                ' left to the data layer, and a failure there is rolled back like any other.
                db.Update18(trn, strMitsumoriNo)

            End Using

            ' This is the only commit for the call. If Commit itself throws, the Catch still
            ' attempts a rollback before logging and rethrowing.
            trn.Commit()

        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return True

    End Function

End Class
End Namespace
