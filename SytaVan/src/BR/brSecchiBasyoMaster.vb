' Wraps the data-access class for this master table as business rules. Each write method opens its
' own connection to the master database and server the caller names, and starts one ReadCommitted
' transaction. It runs every DBA delete, insert or update on that transaction and commits only
' after all of them succeed; otherwise it rolls back, logs and rethrows the exception. Read
' methods open no transaction and hand the names straight to the DBA. List reads return a fresh
' copy of the DBA's table, one of them with fixed column types. No fields are kept, so methods can
' be called in any order.
Option Explicit On
Option Strict On

Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brSecchiBasyoMaster
        Inherits MelleRa.BR.BaseBusinessRule
        ''' <summary>
        ''' Does nothing, and this class reads no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' 指定したキー情報でレコードを削除（施工区分、行位置で削除)
        ''' </summary>
        ''' <param name="DeleteArray">entitySecchiBasyoMasterクラスの配列(IDが必要)</param>
        ''' <param name="strMasterDBName">マスタDB名</param>
        ''' <returns>True/False/Nothing</returns>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            ' Both start as Nothing so Catch and Finally can tell how far setup got. A failure
            ' inside GetConnection leaves both unset, and a failure in Open or BeginTransaction
            ' leaves only the connection to dispose.
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try
                ' Every write method builds its connection the same way: a fixed first argument,
                ' the caller's database and server names, and SQL Server as the provider.
                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                ' Under ReadCommitted, statements in this batch see other sessions' committed data
                ' plus this transaction's own uncommitted changes.
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' The DBA gets the transaction, not the connection, so every delete in the loop
                ' joins the same unit of work. The DBA is disposed before the commit.
                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                    ' Each element is converted to entitySecchiBasyoMaster as it is read. An
                    ' element of another type, or a Nothing list, throws here and rolls back the
                    ' whole batch. An empty list commits an empty transaction and still returns
                    ' True.
                    For Each entity As SytaVan.Entity.entitySecchiBasyoMaster In DeleteArray
                        '削除処理
                        dba.Delete0(trnMaster, entity)
                    Next

                End Using
                ' Reached only after every delete succeeded, so with three entities where the
                ' third fails, all three rows stay in place.
                trnMaster.Commit()

            Catch ex As Exception
                ' Skips Rollback when the failure happened before BeginTransaction returned.
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                ' A bare Throw rethrows the same exception with its original stack trace, so after
                ' logging the caller gets the exception, not a False result.
                Throw

            Finally
                ' Runs on both success and failure, disposing the transaction first and then the
                ' connection that owns it.
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()
                End If

            End Try
            ' Reached only when no exception escaped, so the method yields True or throws; it
            ' never returns False or Nothing.
            Return True
        End Function

        ''' <summary>
        ''' 指定したキー情報でレコードを削除（行位置で削除)
        ''' </summary>
        ''' <param name="DeleteArray">entitySecchiBasyoMasterクラスの配列(IDが必要)</param>
        ''' <param name="strMasterDBName">マスタDB名</param>
        ''' <returns>True/False/Nothing</returns>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try
                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster

                    ' Same batch pattern as DeleteData0, except that each entity goes through
                    ' Delete1 instead of Delete0.
                    For Each entity As SytaVan.Entity.entitySecchiBasyoMaster In DeleteArray
                        '削除処理
                        dba.Delete1(trnMaster, entity)
                    Next

                End Using
                trnMaster.Commit()

            Catch ex As Exception
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()
                End If

            End Try
            Return True
        End Function

        ''' <summary>
        ''' 指定したキー情報でレコードを削除（施工区分で削除)
        ''' </summary>
        ''' <param name="strSekoKubun">施工区分</param>
        ''' <param name="intGyoIchi">行位置</param>
        ''' <param name="strMasterDBName">マスタDB名</param>
        ''' <returns>True/False/Nothing</returns>
        Public Function DeleteData2(ByVal strSekoKubun As String, ByVal intGyoIchi As Integer, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try
                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' A single DBA call keyed by strSekoKubun and intGyoIchi, wrapped in its own
                ' transaction to get the same rollback, log and rethrow handling as the list
                ' deletes.
                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                    '削除処理
                    dba.Delete2(trnMaster, strSekoKubun, intGyoIchi)
                End Using
                trnMaster.Commit()

            Catch ex As Exception
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()
                End If

            End Try
            Return True
        End Function

        ''' <summary>
        ''' Reads the whole list through the DBA, which receives the database and server names
        ''' itself; no transaction is used. Returns Nothing when the DBA does, otherwise a separate
        ''' table with the same schema and copied rows.
        ''' </summary>
        Public Function SelectListData(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                dtIchiran = dba.SelectListData(strMasterDBName, strServerName)

                If IsNothing(dtIchiran) = True Then
                    Return Nothing
                End If

                ' Clone copies columns and constraints but no rows. ImportRow then copies each
                ' row's values and row state into new rows owned by dt.
                dt = dtIchiran.Clone

                For Each dr As DataRow In dtIchiran.Rows
                    dt.ImportRow(dr)

                Next

            End Using

            Return dt
        End Function

        ''' <summary>
        ''' Same copy pattern as SelectListData, but filtered by strSekoKubun in the DBA and with
        ''' fixed column types in the copy.
        ''' </summary>
        Public Function SelectListData2(ByVal strSekoKubun As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                dtIchiran = dba.SelectListData2(strSekoKubun, strMasterDBName, strServerName)

                If IsNothing(dtIchiran) = True Then
                    Return Nothing
                End If

                dt = dtIchiran.Clone

                ' A column's type can only be changed while the table holds no rows, so the types
                ' are set between Clone and ImportRow. The query must return at least 18 columns
                ' in this order; a shorter result throws at the first missing index.
                dt.Columns(0).DataType = GetType(String)
                dt.Columns(1).DataType = GetType(Integer)
                dt.Columns(2).DataType = GetType(String)
                dt.Columns(3).DataType = GetType(Decimal)
                dt.Columns(4).DataType = GetType(Decimal)
                dt.Columns(5).DataType = GetType(Decimal)
                dt.Columns(6).DataType = GetType(Decimal)
                dt.Columns(7).DataType = GetType(Decimal)
                dt.Columns(8).DataType = GetType(Decimal)
                dt.Columns(9).DataType = GetType(Decimal)
                dt.Columns(10).DataType = GetType(Decimal)
                dt.Columns(11).DataType = GetType(Decimal)
                dt.Columns(12).DataType = GetType(String)
                dt.Columns(13).DataType = GetType(Integer)
                dt.Columns(14).DataType = GetType(String)
                dt.Columns(15).DataType = GetType(String)
                dt.Columns(16).DataType = GetType(String)
                dt.Columns(17).DataType = GetType(String)

                ' Rows land in the retyped columns, so callers can read column 1 and column 13 as
                ' Integer and columns 3 through 11 as Decimal.
                For Each dr As DataRow In dtIchiran.Rows
                    dt.ImportRow(dr)

                Next

            End Using

            Return dt
        End Function

        ''' <summary>
        ''' The DBA's result is returned unchecked, so a Nothing from SelectUserData1 reaches the
        ''' caller as is.
        ''' </summary>
        Public Function SelectUserEntity1(ByVal strSekoKubun As String, ByVal intGyoIchi As Integer, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As entitySecchiBasyoMaster
            Dim entity As entitySecchiBasyoMaster = Nothing
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                entity = dba.SelectUserData1(strSekoKubun, intGyoIchi, strMasterDBName, strServerName)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' Same pass-through as SelectUserEntity1, keyed by strSekoKubun alone.
        ''' </summary>
        Public Function SelectUserEntity2(ByVal strSekoKubun As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As entitySecchiBasyoMaster
            Dim entity As entitySecchiBasyoMaster = Nothing
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                entity = dba.SelectUserData2(strSekoKubun, strMasterDBName, strServerName)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' Keyed by strSekoKubun and strSecchiBasyoMeisyo. SelectUserEntity4 takes the same
        ''' arguments and differs only in calling SelectUserData4.
        ''' </summary>
        Public Function SelectUserEntity3(ByVal strSekoKubun As String, ByVal strSecchiBasyoMeisyo As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As entitySecchiBasyoMaster
            Dim entity As entitySecchiBasyoMaster = Nothing
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                entity = dba.SelectUserData3(strSekoKubun, strSecchiBasyoMeisyo, strMasterDBName, strServerName)
            End Using

            Return entity
        End Function

        Public Function SelectUserEntity4(ByVal strSekoKubun As String, ByVal strSecchiBasyoMeisyo As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As entitySecchiBasyoMaster
            Dim entity As entitySecchiBasyoMaster = Nothing
            Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                entity = dba.SelectUserData4(strSekoKubun, strSecchiBasyoMeisyo, strMasterDBName, strServerName)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' トランザクションの中で設置場所マスタテーブルへの更新を行う
        ''' </summary>
        ''' <param name="regArray">entitySecchiBasyoMasterクラスの配列</param>
        ''' <param name="updArray">entitySecchiBasyoMasterクラスの配列</param>
        ''' <param name="strMasterDBName">マスタDB名</param>
        ''' <returns>True/False</returns>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try

                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                    ' All inserts run before any update on the same transaction, so an update can
                    ' act on a row inserted earlier in this call. A failure in either loop rolls
                    ' back both.
                    For Each entity As SytaVan.Entity.entitySecchiBasyoMaster In regArray
                        '登録処理
                        dba.Insert1(trnMaster, entity)

                    Next

                    ' Elements are converted one by one as in the insert loop. An empty list for
                    ' either array just skips that phase.
                    For Each entity As SytaVan.Entity.entitySecchiBasyoMaster In updArray
                        '登録処理
                        dba.Update1(trnMaster, entity)

                    Next
                End Using
                trnMaster.Commit()

            Catch ex As Exception
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()

                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Runs one Update2 for strSekoKbn in its own transaction; which rows change is decided by
        ''' the DBA. Like the other writes, it returns True or rethrows.
        ''' </summary>
        Public Function RegistData2(ByVal strSekoKbn As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try

                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                    dba.Update2(trnMaster, strSekoKbn)

                End Using
                trnMaster.Commit()

            Catch ex As Exception
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()

                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Passes both strSekoKbn and strSekoKbnNew to a single Update3 call, so the change commits
        ''' or rolls back as one unit.
        ''' </summary>
        Public Function RegistData3(ByVal strSekoKbn As String, ByVal strSekoKbnNew As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim cnMaster As IDbConnection = Nothing
            Dim trnMaster As IDbTransaction = Nothing

            Try

                cnMaster = MelleRa.DBA.Helper.GetConnection("1", strMasterDBName, strServerName, MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaSecchiBasyoMaster
                    dba.Update3(trnMaster, strSekoKbn, strSekoKbnNew)

                End Using
                trnMaster.Commit()

            Catch ex As Exception
                If IsNothing(trnMaster) = False Then
                    trnMaster.Rollback()
                End If

                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                If IsNothing(trnMaster) = False Then
                    trnMaster.Dispose()
                End If

                If IsNothing(cnMaster) = False Then
                    cnMaster.Dispose()

                End If
            End Try
            Return True
        End Function

    End Class
End Namespace
