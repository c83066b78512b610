' Business rules for entityKensetsuBukkaCyubunruiMeisyoMaster records, working over
' DBA.dbaKensetsuBukkaCyubunruiMeisyoMaster. Two read methods return detached DataTable copies of
' filtered results. DeleteData and RegistData each run their whole list inside one ReadCommitted
' transaction on a connection they open and dispose themselves. Failures are rolled back, logged
' and rethrown, so a method that returns always returns True.
Imports EvmeFen

Namespace BR
Public Class brKensetsuBukkaCyubunruiMeisyoMaster
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override; this rule reads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' The single filter defaults to an empty string and is forwarded unchanged; returns Nothing
    ''' when the data-access call does.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strCyubunruiCD As String = "") As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaKensetsuBukkaCyubunruiMeisyoMaster

            Dim dt As DataTable

            dt = dba.SelectListData(strCyubunruiCD)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' Clone gives the schema only, and ImportRow fills it with copies of each row and its
            ' state.
            returnValue = dt.Clone

            For Each row As DataRow In dt.Rows
                returnValue.ImportRow(row)
            Next

        End Using

        Return returnValue

    End Function

    ''' <summary>
    ''' Both codes are required and are passed in order to SelectListData2; the result is copied row
    ''' by row into a cloned schema.
    ''' </summary>
    Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strRirekiCD As String) As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaKensetsuBukkaCyubunruiMeisyoMaster

            Dim dt As DataTable

            dt = dba.SelectListData2(strDaibunruiCD, strRirekiCD)
            If IsNothing(dt) Then
                Return Nothing
            End If

            returnValue = dt.Clone

            For Each row As DataRow In dt.Rows
                returnValue.ImportRow(row)
            Next

        End Using

        Return returnValue

    End Function

    ''' <summary>
    ''' データ削除
    ''' </summary>
    ''' <param name="delArray">削除データセット</param>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        ' Starting as Nothing lets cleanup run safely even when the connection is never created.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "建設物価マスタ", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            '建設物価マスタデータ削除
            Using dba As New DBA.dbaKensetsuBukkaCyubunruiMeisyoMaster
                ' Every element of delArray is deleted on one transaction, so either all go or
                ' none do. Each element is cast to entityKensetsuBukkaCyubunruiMeisyoMaster, so an
                ' element of another type raises InvalidCastException and triggers the rollback
                ' below.
                For Each delCls As Entity.entityKensetsuBukkaCyubunruiMeisyoMaster In delArray
                    dba.Delete(tran, delCls)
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

        Return True
    End Function


    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="regArray">登録データセット</param>
    Public Function RegistData(ByVal regArray As ArrayList) As Boolean
        ' RegistData only inserts, with no update list; an empty regArray commits an empty
        ' transaction and returns True.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '建設物価マスタデータ登録要求の前に
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "建設物価マスタ", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            '建設物価マスタデータ登録要求から
            Using dba As New DBA.dbaKensetsuBukkaCyubunruiMeisyoMaster
                ' Insertions run in list order on the shared transaction, so a failure partway
                ' undoes the earlier inserts.
                For Each regCls As Entity.entityKensetsuBukkaCyubunruiMeisyoMaster In regArray
                    dba.Insert(tran, regCls)

                Next

            End Using

            '建設物価マスタデータ登録要求の後に
            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            ' Rollback runs only when the transaction was begun; the bare Throw rethrows the
            ' original exception after logging.
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            ' Runs on both paths, releasing the transaction and then the connection.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True


    End Function


End Class
End Namespace
