' Business-rule layer over the dbaHinmokuKikakuMaster data-access class, so callers pass plain
' values and never manage DBA objects, connections or transactions. Query methods build a DBA,
' call its method of the same name, and return a copied DataTable, an entity or a Decimal before
' the DBA is disposed. Write methods open their own connection through Helper.GetConnection and
' start a ReadCommitted transaction. Most of them hand that transaction to one or more DBA calls,
' then commit. On any error they roll back, log through EvmeFen.Logging and rethrow, so a failure
' reaches the caller as an exception rather than as a False result.
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen
Imports MelleRa.BR
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon

Namespace BR
''' <summary>
''' Declares no fields: each method creates and disposes its own DBA and, for writes, its own
''' connection. Calls therefore share no state and need no set-up order, and one instance can serve
''' any number of calls.
''' </summary>
Public Class brHinmokuKikakuMaster
    Inherits BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base class hook. This rule reads no settings of its own; the database
    ''' and server names come in as arguments on every call.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub
    ''' <summary>
    ''' 品名規格マスター検索
    ''' </summary>
    ''' <param name="strHinmeiKikakuCode"></param>
    ''' <param name="strShizaiMasterCode"></param>
    ''' <param name="strUniqueCode"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strHinmeiKikakuCode As String, ByVal strShizaiMasterCode As String, ByVal strUniqueCode As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' A fresh DBA for this call only. The Finally block disposes it whether the query returns
        ' or throws, so no DBA outlives the method.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' The three key values and the database/server names are forwarded positionally and
            ' unchanged. They are all Strings, so swapping two of them would still compile and
            ' would only show up as wrong search results.
            dt = _Dba.SelectListData(strHinmeiKikakuCode, strShizaiMasterCode, strUniqueCode, strMasterDBName, strServerName)
            ' A Nothing result is passed on as Nothing rather than turned into an empty table, so
            ' callers must check for Nothing before reading Rows.
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                ' DataTable.Copy builds a new table with the same schema and rows. The caller's
                ' table is therefore separate from the one the DBA produced, and edits to it do
                ' not reach that instance.
                Return dt.Copy
            End If
        Finally
            ' A Return inside Try still runs Finally, so this Dispose happens after the copy above
            ' has been taken, on both the Nothing and the data path.
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 引数のKey情報に一致するデータを返す
    ''' </summary>
    ''' <param name="strHinmeiKikakuCode"></param>
    ''' <param name="strShizaiMasterCode"></param>
    ''' <param name="strUniqueCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal strHinmeiKikakuCode As String, ByVal strShizaiMasterCode As String, ByVal strUniqueCode As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As SytaVan.Entity.entityHinmokuKikakuMaster
        ' Unlike the DataTable methods, the entity path applies no Nothing check and no Copy. The
        ' caller receives exactly the object that SelectUserData returns.
        Dim _Entity As New SytaVan.Entity.entityHinmokuKikakuMaster
        ' Using disposes the DBA when the block ends, including when SelectUserData throws. The
        ' exception then propagates to the caller unchanged.
        Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
            _Entity = _Dba.SelectUserData(strHinmeiKikakuCode, strShizaiMasterCode, strUniqueCode, strMasterDBName, strServerName)
        End Using

        ' Returns whatever SelectUserData produced for the three keys and the database/server
        ' names. Callers must handle the possibility that it is Nothing.
        Return _Entity
    End Function
    ''' <summary>
    ''' 品名規格マスター検索（子分類コード重複なし）
    ''' </summary>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData1(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Same create-query-copy-dispose pattern as SelectListData. This query takes no filter
        ' values, only the database and server names.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' The only inputs are the database and server names. Any filtering or de-duplication
            ' of rows is decided entirely inside the DBA method.
            dt = _Dba.SelectListData1(strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                ' The copy is taken before Finally disposes the DBA, so the returned table is
                ' complete and independent of the DBA's own table.
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索（子分類コードが条件に一致する情報）
    ''' </summary>
    ''' <param name="strCyubunruiCode"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strCyubunruiCode As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Filters on a single strCyubunruiCode value. Apart from that one argument it is the same
        ' wrapper as SelectListData1.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' An empty strCyubunruiCode is forwarded as-is; this layer adds no validation, so how
            ' empty input behaves is decided by the DBA.
            dt = _Dba.SelectListData2(strCyubunruiCode, strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索（子分類コード／小分類コードが条件に一致する情報）
    ''' </summary>
    ''' <param name="strCyubunruiCode"></param>
    ''' <param name="strSyobunruiNarabi"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData3(ByVal strCyubunruiCode As String, ByVal strSyobunruiNarabi As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Two filter values, strCyubunruiCode and strSyobunruiNarabi, travel in that order to the
        ' DBA method of the same name.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' strSyobunruiNarabi stays a String here even though the ordering values are Decimals
            ' elsewhere in this class. Any conversion happens below this layer.
            dt = _Dba.SelectListData3(strCyubunruiCode, strSyobunruiNarabi, strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索 ST Edit
    ''' </summary>
    ''' <param name="strCyubunruiCode"></param>
    ''' <param name="strSyobunruiNarabi"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData31(ByVal strCyubunruiCode As String, ByVal strSyobunruiNarabi As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Same parameter list as SelectListData3, but it calls SelectListData31, so the two differ
        ' only in what the DBA does. Picking the wrong one of these two compiles cleanly.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' Arguments go over in the same order as in SelectListData3; only the target DBA
            ' method changes.
            dt = _Dba.SelectListData31(strCyubunruiCode, strSyobunruiNarabi, strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索 EarthsenKubun
    ''' </summary>
    ''' <param name="strEarthsenKubun"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData32(ByVal strEarthsenKubun As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Takes one strEarthsenKubun filter plus the database and server names, and otherwise
        ' follows the copy-and-dispose pattern.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' The filter value is passed through unchanged; its meaning and matching rule live in
            ' SelectListData32.
            dt = _Dba.SelectListData32(strEarthsenKubun, strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索（子分類コード／小分類コード／品名／規格範囲）
    ''' </summary>
    ''' <param name="strSTCyubunruiCode"></param>
    ''' <param name="strSTSyobunruiNarabi"></param>
    ''' <param name="strSTHinmeiKikakuNarabi"></param>
    ''' <param name="strEDCyubunruiCode"></param>
    ''' <param name="strEDSyobunruiNarabi"></param>
    ''' <param name="strEDHinmeiKikakuNarabi"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData8(ByVal strSTCyubunruiCode As String, ByVal strSTSyobunruiNarabi As String, ByVal strSTHinmeiKikakuNarabi As String, _
                                    ByVal strEDCyubunruiCode As String, ByVal strEDSyobunruiNarabi As String, ByVal strEDHinmeiKikakuNarabi As String,
                                    ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' Range query with an ST (start) triple and an ED (end) triple of bounds. Each triple runs
        ' strCyubunruiCode, then SyobunruiNarabi, then HinmeiKikakuNarabi.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' All six bounds are Strings passed positionally, ST triple first, then ED triple.
            ' Reordering them would still compile but would silently change the range that is
            ' searched.
            dt = _Dba.SelectListData8(strSTCyubunruiCode, strSTSyobunruiNarabi, strSTHinmeiKikakuNarabi, strEDCyubunruiCode, strEDSyobunruiNarabi, strEDHinmeiKikakuNarabi, strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 引数のKey情報に一致するデータを返す
    ''' </summary>
    ''' <param name="strCyubunruiCode"></param>
    ''' <param name="strSyobunruiNarabi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity2(ByVal strCyubunruiCode As String, ByVal strSyobunruiNarabi As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As SytaVan.Entity.entityHinmokuKikakuMaster
        ' Entity lookup by strCyubunruiCode and strSyobunruiNarabi instead of the three-key form
        ' used by SelectUserEntity.
        Dim _Entity As New SytaVan.Entity.entityHinmokuKikakuMaster
        Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
            ' Like SelectUserEntity, the result is returned without a Nothing check or copy. The
            ' DBA is disposed by Using before Return runs.
            _Entity = _Dba.SelectUserData2(strCyubunruiCode, strSyobunruiNarabi, strMasterDBName, strServerName)
        End Using

        Return _Entity
    End Function

    ''' <summary>
    ''' UniqueCodeの最大値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectMaxUniqueCode(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Decimal
        ' The variable holds the DBA's answer, and the method returns it directly as a Decimal.
        Dim decMac As Decimal = 0
        Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
            ' If the DBA throws, Using disposes the DBA and the exception reaches the caller. No
            ' fallback value is produced.
            decMac = _Dba.SelectMaxUniqueCode(strMasterDBName, strServerName)

        End Using

        Return decMac
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Both variables start as Nothing so that Catch and Finally can tell how far set-up got
        ' before a failure.
        Dim myConnection As IDbConnection = Nothing
        ' Holds the single transaction that every DBA call in this method joins, so all inserts
        ' and updates commit or roll back together.
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' The fixed first argument "1" is the same in every write method of this class. The
            ' database and server names decide which SQL Server database is opened.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''INSERT
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In regArray
                    ' Each element of regArray is cast to the entity type by For Each. A
                    ' non-entity element throws InvalidCastException, and a Nothing list throws
                    ' NullReferenceException; either way the Catch rolls back everything done so
                    ' far. An empty list simply inserts nothing.
                    _Dba.Insert1(myTransaction, EntityData)
                Next

                ''UPDATE
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In updArray
                    ' Updates run only after every insert has succeeded, and on the same
                    ' transaction. So an update can see rows inserted just above, and a failing
                    ' update also undoes those inserts.
                    _Dba.Update1(myTransaction, EntityData)
                Next

            End Using

            '終了
            myTransaction.Commit()
        Catch ex As Exception
            ' myTransaction is still Nothing when GetConnection, Open or BeginTransaction failed.
            ' In that case there is nothing to roll back and only the connection needs releasing.
            If IsNothing(myTransaction) = False Then
                myTransaction.Rollback()
            End If
            ' The error is logged before it is rethrown, so the failure is recorded even if the
            ' caller catches and ignores it.
            EvmeFen.Logging.Error(ex)
            ' A bare Throw rethrows the original exception with its stack trace. That is why this
            ' method never returns False: failure always surfaces as an exception.
            Throw
        Finally
            ' Finally runs after both Commit and Rollback. The transaction is disposed before the
            ' connection that owns it.
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            ' The connection is guarded separately because GetConnection itself may have thrown
            ' before assigning it.
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' Reached only after a successful Commit, so True is the only value this method ever
        ' returns.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData3(ByVal strCyuBunruiCode As String, ByVal strSyobunruiNarabi As String, ByVal intAddValue As Integer, ByVal strNarabiNoS As String, ByVal strNarabiNoE As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Wraps a single Update3 call in its own transaction. strCyuBunruiCode,
        ' strSyobunruiNarabi, intAddValue and the strNarabiNoS/strNarabiNoE pair are passed
        ' through without any check here, so range or sign rules belong to Update3.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' Each Regist method opens its own connection, so two consecutive calls run in two
            ' separate transactions. Work that must stay atomic has to go through a single method
            ' call.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''小分類並びの更新（順番メンテで利用）
                _Dba.Update3(myTransaction, strCyuBunruiCode, strSyobunruiNarabi, intAddValue, strNarabiNoS, strNarabiNoE)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Rolling back undoes whatever Update3 changed before it failed, leaving the table
                ' as it was before the call.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' Rethrown after logging; callers see the original exception rather than a False
            ' result.
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True only after a successful Commit.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData4(ByVal strCyuBunruiCode As String, ByVal strSyobunruiNarabi As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' One Update4 call keyed by strCyuBunruiCode and strSyobunruiNarabi, run inside the usual
        ' open-begin-commit frame.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' Connection set-up is the same as in every other write method; only the DBA call
            ' inside the Using differs.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''小分類並びの更新（順番メンテで利用）
                _Dba.Update4(myTransaction, strCyuBunruiCode, strSyobunruiNarabi)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' A failure inside Update4 leaves no partial change, because this rollback covers
                ' the whole transaction.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True is returned only when Commit succeeded; every failure path exits through Throw
        ' instead.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData5(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Same shape as RegistData1 (inserts first, then updates, all in one transaction), except
        ' that updates go through Update5 instead of Update1.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''INSERT
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In regArray
                    ' Inserts still use Insert1, the same insert that RegistData1 and
                    ' RegistData5_1 use; only the update statement differs between these methods.
                    _Dba.Insert1(myTransaction, EntityData)
                Next

                ''UPDATE
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In updArray
                    ' Runs after all inserts. A failure here rolls back the inserts as well,
                    ' because both loops share myTransaction.
                    _Dba.Update5(myTransaction, EntityData)
                Next

            End Using

            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' An element of either list that is not an entity, or a Nothing list, raises an
                ' exception during For Each and ends up here.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit; the Catch never falls through to this line.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド ST Edit 部分
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData5_1(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Reverses the order used by RegistData1 and RegistData5: every update (Update5_1) runs
        ' first, then every insert. Both loops share one transaction.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''UPDATE
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In updArray
                    ' Because updates come first, they cannot see the rows that regArray is about
                    ' to insert. Swapping the two loops would change which rows the updates reach.
                    _Dba.Update5_1(myTransaction, EntityData)
                Next

                ''INSERT
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In regArray
                    ' Inserts run after all updates have succeeded. An insert failure therefore
                    ' also rolls back every update made above.
                    _Dba.Insert1(myTransaction, EntityData)
                Next

            End Using

            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Rollback covers both loops, so the table ends either fully updated and inserted
                ' or untouched.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True only on the success path, after Commit.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData6(ByVal strShizaiMasterCode As String, ByVal strUniqueCode As String, ByVal strKensetsuBukkaCode As String, ByVal strSekisanShiryoCode As String, ByVal bolMisetteiUpdate As Boolean, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Single Update6 call. Along with the transaction it forwards strShizaiMasterCode,
        ' strUniqueCode, strKensetsuBukkaCode, strSekisanShiryoCode and the bolMisetteiUpdate
        ' flag. How the flag changes the update is decided entirely inside Update6.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' The connection is chosen from strMasterDBName and strServerName, like every other
            ' write method here.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''マスターメンテナンス、第一品名の工事部課を見積単価に反映させる対応で追加
                _Dba.Update6(myTransaction, strShizaiMasterCode, strUniqueCode, strKensetsuBukkaCode, strSekisanShiryoCode, bolMisetteiUpdate, strMasterDBName, "")
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Any exception from Update6 is undone here before it is logged.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True only after Commit; errors always leave through Throw.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' レコード更新と併せ、子分類コードに紐づくレコード更新処理を行う。
    ''' </remarks>
    Public Function RegistData7(ByVal strCyuBunruiCode As String, ByVal decSyoBunruiNarabi_Old As Decimal, ByVal decSyoBunruiNarabi_New As Decimal, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Passes strCyuBunruiCode together with the old and new SyoBunruiNarabi values to Update7.
        ' Unlike RegistData3 and RegistData4, these ordering values arrive as Decimals, not
        ' Strings.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' Same connection set-up as the other writers; the transaction begins only after Open
            ' succeeds.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''小分類並びの更新（順番メンテで利用）
                _Dba.Update7(myTransaction, strCyuBunruiCode, decSyoBunruiNarabi_Old, decSyoBunruiNarabi_New)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' If Update7 fails partway, the rollback restores the ordering values that were in
                ' place before the call.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True
    End Function
    ''' <summary>
    ''' データ削除処理(エンティティ)
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal entity As SytaVan.Entity.entityHinmokuKikakuMaster, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Deletes one entity via Delete1 in its own transaction. Use DeleteData1 when several rows
        ' must be removed together.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ' The whole entity is handed to Delete1, so which of its fields select the row to
                ' delete is decided by the DBA.
                _Dba.Delete1(myTransaction, entity)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Rollback restores the row if Delete1 threw.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True only when the delete committed.
        Return True
    End Function
    ''' <summary>
    ''' データ削除処理（配列）
    ''' </summary>
    ''' <param name="DeleteArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Deletes every entity in DeleteArray through Delete1 inside one transaction, so either
        ' all listed rows go or none do.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ' Each element is cast to the entity type. A wrong element type or a Nothing list
                ' throws and rolls back any deletes already done in this loop. An empty list
                ' commits without deleting anything.
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In DeleteArray
                    ' Deletes run in list order; a failure on any element stops the loop and
                    ' undoes all earlier deletes.
                    _Dba.Delete1(myTransaction, EntityData)
                Next
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True
    End Function
    ''' <summary>
    ''' 全件削除
    ''' </summary>
    ''' <param name="strMasterDBName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteALL(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Uses the same open-begin-commit frame as the other writers, with the DBA's DeleteALL as
        ' its only call.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster

                _Dba.DeleteALL(strMasterDBName, strServerName)

            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The original exception is rethrown after logging, so the caller always learns of the
            ' failure.
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit; an exception is raised instead on every failure path.
        Return True
    End Function
    ''' <summary>
    ''' システムマスター専用の取得メソッド
    ''' </summary>
    ''' <param name="strMasterDBName"></param>
    ''' <returns></returns>
    ''' <remarks>テーブル名はパラメータとして準備ください</remarks>
    Public Function SelectSystemData(ByVal strMasterDBName As String, ByVal strTableName As String) As DataTable
        ' Unlike the other queries, this one has no server-name parameter, and the table to read
        ' comes from the caller as strTableName.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' strTableName and strMasterDBName are forwarded unchanged. What the DBA does with the
            ' table name is decided there.
            dt = _Dba.SelectSystemData(strMasterDBName, strTableName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                ' Copied before Finally disposes the DBA, as in the other DataTable queries.
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索(検索条件動的)
    ''' </summary>
    ''' <param name="strBunruiCD_S"></param>
    ''' <param name="strBunruiCD_E"></param>
    ''' <param name="strHinmeiCD_S"></param>
    ''' <param name="strHinmeiCD_E"></param>
    ''' <param name="strKikakuCD_S"></param>
    ''' <param name="strKikakuCD_E"></param>
    ''' <param name="strHinmei_S"></param>
    ''' <param name="strHinmei_E"></param>
    ''' <param name="strKikaku_S"></param>
    ''' <param name="strKikaku_E"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData4(
                                    ByVal strBunruiCD_S As String,
                                    ByVal strBunruiCD_E As String,
                                    ByVal strHinmeiCD_S As String,
                                    ByVal strHinmeiCD_E As String,
                                    ByVal strKikakuCD_S As String,
                                    ByVal strKikakuCD_E As String,
                                    ByVal strHinmei_S As String,
                                    ByVal strHinmei_E As String,
                                    ByVal strKikaku_S As String,
                                    ByVal strKikaku_E As String,
                                    ByVal strMasterDBName As String,
                                    Optional ByVal strServerName As String = "") As DataTable
        ' Ten range bounds in _S/_E pairs: Bunrui code, Hinmei code, Kikaku code, Hinmei, Kikaku.
        ' Each pair sits next to its partner in the argument list.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' The order must match the DBA signature exactly. All ten bounds are Strings, so
            ' moving an argument compiles cleanly but changes which column each bound filters.
            dt = _Dba.SelectListData4(strBunruiCD_S, strBunruiCD_E,
                                      strHinmeiCD_S, strHinmeiCD_E,
                                      strKikakuCD_S, strKikakuCD_E,
                                      strHinmei_S, strHinmei_E,
                                      strKikaku_S, strKikaku_E,
                                      strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索(検索条件動的)
    ''' </summary>
    ''' <param name="strBunruiCD_S"></param>
    ''' <param name="strBunruiCD_E"></param>
    ''' <param name="strHinmeiCD_S"></param>
    ''' <param name="strHinmeiCD_E"></param>
    ''' <param name="strKikakuCD_S"></param>
    ''' <param name="strKikakuCD_E"></param>
    ''' <param name="strSyobunrui_S"></param>
    ''' <param name="strSyobunrui_E"></param>
    ''' <param name="strHinmei_S"></param>
    ''' <param name="strHinmei_E"></param>
    ''' <param name="strKikaku_S"></param>
    ''' <param name="strKikaku_E"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData5(
                                        ByVal strBunruiCD_S As String,
                                        ByVal strBunruiCD_E As String,
                                        ByVal strHinmeiCD_S As String,
                                        ByVal strHinmeiCD_E As String,
                                        ByVal strKikakuCD_S As String,
                                        ByVal strKikakuCD_E As String,
                                        ByVal strSyobunrui_S As String,
                                        ByVal strSyobunrui_E As String,
                                        ByVal strHinmei_S As String,
                                        ByVal strHinmei_E As String,
                                        ByVal strKikaku_S As String,
                                        ByVal strKikaku_E As String,
                                        ByVal strMasterDBName As String,
                                        Optional ByVal strServerName As String = "") As DataTable
        ' Same as SelectListData4 with an extra strSyobunrui_S/strSyobunrui_E pair, which sits
        ' between the Kikaku code pair and the Hinmei pair.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' Twelve String bounds are passed positionally. A new bound must be added in the same
            ' slot here and in the DBA method, otherwise the values shift by one.
            dt = _Dba.SelectListData5(strBunruiCD_S, strBunruiCD_E,
                                      strHinmeiCD_S, strHinmeiCD_E,
                                      strKikakuCD_S, strKikakuCD_E,
                                      strSyobunrui_S, strSyobunrui_E,
                                      strHinmei_S, strHinmei_E,
                                      strKikaku_S, strKikaku_E,
                                      strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター検索(検索条件動的)
    ''' </summary>
    ''' <param name="strBunruiCD_S"></param>
    ''' <param name="strBunruiCD_E"></param>
    ''' <param name="strHinmeiCD_S"></param>
    ''' <param name="strHinmeiCD_E"></param>
    ''' <param name="strKikakuCD_S"></param>
    ''' <param name="strKikakuCD_E"></param>
    ''' <param name="strSyobunrui_S"></param>
    ''' <param name="strSyobunrui_E"></param>
    ''' <param name="strHinmei_S"></param>
    ''' <param name="strHinmei_E"></param>
    ''' <param name="strKikaku_S"></param>
    ''' <param name="strKikaku_E"></param>
    ''' <param name="strJogaiCyuburnui"></param>
    ''' <param name="strMasterDBName"></param>
    ''' <param name="strServerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData51(
                                        ByVal strBunruiCD_S As String,
                                        ByVal strBunruiCD_E As String,
                                        ByVal strHinmeiCD_S As String,
                                        ByVal strHinmeiCD_E As String,
                                        ByVal strKikakuCD_S As String,
                                        ByVal strKikakuCD_E As String,
                                        ByVal strSyobunrui_S As String,
                                        ByVal strSyobunrui_E As String,
                                        ByVal strHinmei_S As String,
                                        ByVal strHinmei_E As String,
                                        ByVal strKikaku_S As String,
                                        ByVal strKikaku_E As String,
                                        ByVal strJogaiCyuburnui As String,
                                        ByVal strMasterDBName As String,
                                        Optional ByVal strServerName As String = "") As DataTable
        ' Same as SelectListData5 plus strJogaiCyuburnui, which is passed after the last range
        ' bound and before the database name.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' strJogaiCyuburnui is a single value rather than an _S/_E pair; how it limits the
            ' result is decided inside SelectListData51.
            dt = _Dba.SelectListData51(strBunruiCD_S, strBunruiCD_E,
                                      strHinmeiCD_S, strHinmeiCD_E,
                                      strKikakuCD_S, strKikakuCD_E,
                                      strSyobunrui_S, strSyobunrui_E,
                                      strHinmei_S, strHinmei_E,
                                      strKikaku_S, strKikaku_E,
                                      strJogaiCyuburnui,
                                      strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                ' The copy gives the caller a table independent of the DBA's, as in every
                ' DataTable query of this class.
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' 品名規格マスター更新
    ''' </summary>
    ''' <param name="strCodeOld"></param>
    ''' <param name="strCodeNew"></param>
    ''' <param name="strCodeNew2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData8(ByVal strCodeOld As String, ByVal strCodeNew As String, ByVal strCodeNew2 As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Hands strCodeOld, strCodeNew and strCodeNew2 to Update8 in one transaction. If Update8
        ' changes several rows, they all commit together or not at all.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' The connection target follows strMasterDBName and strServerName; the fixed first
            ' argument matches the other writers.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''UNIQUE CODE 変更対応
                _Dba.Update8(myTransaction, strCodeOld, strCodeNew, strCodeNew2)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Rolling back leaves the old codes in place if Update8 failed.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True
    End Function
    ''' <summary>
    ''' データ削除
    ''' </summary>
    ''' <param name="strCyubunruiCD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData2(ByVal strCyubunruiCD As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Removes rows through Delete2 using only strCyubunruiCD, in its own transaction.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ' The code string is passed without any check. An empty or unmatched value reaches
                ' Delete2 as-is, and its effect is decided there.
                _Dba.Delete2(myTransaction, strCyubunruiCD)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True only when the delete committed.
        Return True
    End Function
    ''' <summary>
    ''' データ削除処理（小分類・配列）
    ''' </summary>
    ''' <param name="delArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData3(ByVal delArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Calls Delete3 for each entity in delArray inside one transaction, the counterpart of
        ' DeleteData1 that uses Delete3.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ' For Each casts each element to the entity type. A wrong type or a Nothing list
                ' throws, and the Catch undoes earlier deletes.
                For Each EntityData As SytaVan.Entity.entityHinmokuKikakuMaster In delArray
                    ' Every call shares myTransaction, so deletes from earlier elements are not
                    ' yet committed when a later one runs.
                    _Dba.Delete3(myTransaction, EntityData)
                Next
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True
    End Function
    ''' <summary>
    ''' 品名規格マスター検索（子分類コードが条件に一致する情報の小分類並びの最大値）
    ''' </summary>
    ''' <param name="strCyubunruiCD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectMaxSyobunruiNarabi(ByVal strCyubunruiCD As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Decimal
        ' The variable receives the DBA's maximum for strCyubunruiCD and is returned directly.
        Dim decMac As Decimal = 0
        Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
            ' Any exception propagates after Using disposes the DBA; no default value is returned
            ' on failure.
            decMac = _Dba.SelectMaxSyobunruiNarabi(strCyubunruiCD, strMasterDBName, strServerName)

        End Using

        Return decMac
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 条件の子分類に紐づくレコードのD_DELETE_FLGは論理削除
    ''' </remarks>
    Public Function RegistData9(ByVal strCyuBunruiCode As String, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Single Update9 call keyed by strCyuBunruiCode inside its own transaction.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' A separate connection from any earlier delete call, so a caller combining deletes
            ' with this update gets two transactions, not one.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''小分類削除による子分類の削除処理（10-2-2）中分類マスター
                _Dba.Update9(myTransaction, strCyuBunruiCode)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Undoes Update9's changes on failure before the error is logged and rethrown.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True

    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' すべてのD_DELETE_FLGを 1 にする処理
    ''' </remarks>
    Public Function RegistData10(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Update10 receives only the transaction, with no key values. Whatever rows it changes are
        ' chosen inside the DBA.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            ' Same connection set-up as every other write method; only the database and server
            ' names vary.
            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''クローズ処理（10-3）
                _Dba.Update10(myTransaction)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' A failure inside Update10 leaves the table as it was, because the rollback
                ' covers the whole call.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit.
        Return True
    End Function
    ''' <summary>
    ''' データ更新関連のメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 処理（10-4 再オープン処理）
    ''' </remarks>
    Public Function RegistData11(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
        ' Update11 likewise takes only the transaction, so the rows it touches are chosen entirely
        ' inside the DBA.
        Dim myConnection As IDbConnection = Nothing
        Dim myTransaction As IDbTransaction = Nothing
        Try

            myConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)
            ' データベースのオープン
            myConnection.Open()
            '開始
            myTransaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            ''↓更新処理を書く↓
            Using _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
                ''再オープン
                _Dba.Update11(myTransaction)
            End Using
            '終了
            myTransaction.Commit()
        Catch ex As Exception
            If IsNothing(myTransaction) = False Then
                ' Rollback restores the previous state if Update11 failed.
                myTransaction.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If IsNothing(myTransaction) = False Then
                myTransaction.Dispose()
            End If
            If IsNothing(myConnection) = False Then
                myConnection.Dispose()

            End If
        End Try
        ' True after Commit; the error path always ends in Throw.
        Return True
    End Function
    ''' <summary>
    ''' 品名規格マスター検索 ST EditAddList3 の表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData6(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
        ' No filter values, only the database and server names, then the usual Nothing check and
        ' Copy before the DBA is disposed.
        Dim _Dba As New SytaVan.DBA.dbaHinmokuKikakuMaster
        Dim dt As DataTable
        Try
            ' The rows and columns returned are defined by SelectListData6 in the DBA; this layer
            ' only copies them.
            dt = _Dba.SelectListData6(strMasterDBName, strServerName)
            If IsNothing(dt) = True Then
                Return Nothing
            Else
                Return dt.Copy
            End If
        Finally
            _Dba.Dispose()
        End Try

    End Function

End Class
End Namespace
