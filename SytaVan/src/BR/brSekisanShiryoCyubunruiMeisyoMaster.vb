' Business rules over the matching DBA class for this name table. Two list reads copy the DBA's
' result into a new table. The batch delete and insert methods each open their own connection to a
' fixed master database name and run every entity through the DBA inside one ReadCommitted
' transaction. They commit only if every row succeeds, and otherwise roll back, log and rethrow.
' No state is kept between calls.
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA

Namespace BR

    Public Class brSekisanShiryoCyubunruiMeisyoMaster
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' Does nothing, and this class reads no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' 一覧検索
        ''' </summary>
        Public Function SelectListData(Optional ByVal strCyubunruiCD As String = "", Optional ByVal strDaibunruiCD As String = "") As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable

            Using dba As New SytaVan.DBA.dbaSekisanShiryoCyubunruiMeisyoMaster
                dtIchiran = dba.SelectListData(strCyubunruiCD, strDaibunruiCD)

                If IsNothing(dtIchiran) Then
                    Return Nothing

                End If

                ' Clone takes only the schema. ImportRow copies values and row state, so dt owns
                ' its rows.
                dt = dtIchiran.Clone

                For Each dr As DataRow In dtIchiran.Rows
                    dt.ImportRow(dr)

                Next
            End Using

            Return dt

        End Function

        ''' <summary>
        ''' 一覧検索: 大分類CDと履歴CDを指定して検索
        ''' </summary>
        ''' <param name="strDaibunruiCD">大分類CD</param>
        ''' <param name="strRirekiCD">履歴CD</param>
        ''' <returns>検索結果データテーブル</returns>
        Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strRirekiCD As String) As DataTable

            Dim dtIchiran As DataTable
            Dim dt As DataTable

            Using dba As New SytaVan.DBA.dbaSekisanShiryoCyubunruiMeisyoMaster
                dtIchiran = dba.SelectListData2(strDaibunruiCD, strRirekiCD)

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

                ' The database name is fixed here, so callers cannot choose where these deletes
                ' go.
                cnMaster = MelleRa.DBA.Helper.GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SQLServer)
                cnMaster.Open()
                trnMaster = cnMaster.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaSekisanShiryoCyubunruiMeisyoMaster
                    ' A wrong element type or a Nothing list throws here, rolls back rows already
                    ' deleted in this batch, and is rethrown.
                    For Each entity As SytaVan.Entity.entitySekisanShiryoCyubunruiMeisyoMaster In delArray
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
            ' Reached only without an exception, so the result is True or a thrown exception.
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

                Using dba As New SytaVan.DBA.dbaSekisanShiryoCyubunruiMeisyoMaster
                    ' All inserts share one transaction: if the fifth of five fails, the four
                    ' before it are rolled back too.
                    For Each entity As SytaVan.Entity.entitySekisanShiryoCyubunruiMeisyoMaster In regArray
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
