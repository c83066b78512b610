' Business rules over the matching DBA class for this name table. Two list reads return a fresh
' copy of the DBA's table, or Nothing when the DBA gives none. The batch delete and insert methods
' open their own connection to a fixed master database name and pass every entity to the DBA
' inside one ReadCommitted transaction. They commit only when all succeed, and otherwise roll
' back, log and rethrow. No state is kept, so the methods are independent.
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA

Namespace BR

    Public Class brSekisanShiryoDaibunruiMeisyoMaster
        Inherits MelleRa.BR.BaseBusinessRule
        ''' <summary>
        ''' Does nothing, and this class reads no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' 一覧検索
        ''' </summary>
        ''' <param name="strDaibunruiCD">大分類CD</param>
        Public Function SelectListData(Optional ByVal strDaibunruiCD As String = "") As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable

            Using dba As New SytaVan.DBA.dbaSekisanShiryoDaibunruiMeisyoMaster
                dtIchiran = dba.SelectListData(strDaibunruiCD)

                If IsNothing(dtIchiran) Then
                    Return Nothing

                End If

                ' Clone copies only the schema; ImportRow then copies each row's values and row
                ' state into rows owned by dt.
                dt = dtIchiran.Clone

                For Each dr As DataRow In dtIchiran.Rows
                    dt.ImportRow(dr)

                Next
            End Using

            Return dt

        End Function

        ''' <summary>
        ''' 一覧検索: 履歴CDをキーとして検索
        ''' </summary>
        ''' <param name="strRirekiCD">履歴コード</param>
        ''' <returns>検索結果データテーブル</returns>
        Public Function SelectListData2(Optional ByVal strRirekiCD As String = "") As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable

            Using dba As New SytaVan.DBA.dbaSekisanShiryoDaibunruiMeisyoMaster
                dtIchiran = dba.SelectListData2(strRirekiCD)

                If IsNothing(dtIchiran) Then
                    Return Nothing

                End If

                dt = dtIchiran.Clone

                For Each dr As DataRow In dtIchiran.Rows
                    dt.ImportRow(dr)

                Next
            End Using

            Return dt

        End Function

        ''' <summary>
        ''' 積算資料マスタレコード削除
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            Dim cnMaster As System.Data.IDbConnection = Nothing
            Dim trnMaster As System.Data.IDbTransaction = Nothing

            Try

                ' Uses the same fixed database name as the other name-table rule, so both write to
                ' the same master database.
                cnMaster = MelleRa.DBA.Helper.GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaSekisanShiryoDaibunruiMeisyoMaster
                    ' Each element must convert to entitySekisanShiryoDaibunruiMeisyoMaster. A
                    ' wrong type or a Nothing list throws, undoes the deletes already made, and is
                    ' rethrown.
                    For Each entity As SytaVan.Entity.entitySekisanShiryoDaibunruiMeisyoMaster In delArray
                        '削除処理
                        dba.Delete(trnMaster, entity)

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
            ' Reached only without an exception, so callers get True or the exception.
            Return True

        End Function

        ''' <summary>
        ''' 積算資料マスタ登録
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList) As Boolean
            Dim cnMaster As System.Data.IDbConnection = Nothing
            Dim trnMaster As System.Data.IDbTransaction = Nothing

            Try

                cnMaster = MelleRa.DBA.Helper.GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaSekisanShiryoDaibunruiMeisyoMaster
                    ' One transaction covers every insert, so a failure on any row leaves none of
                    ' this batch in the table.
                    For Each entity As SytaVan.Entity.entitySekisanShiryoDaibunruiMeisyoMaster In regArray
                        '登録処理
                        dba.Insert(trnMaster, entity)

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
    End Class
End Namespace
