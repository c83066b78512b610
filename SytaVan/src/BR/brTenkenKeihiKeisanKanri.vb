' Passes list and single-entity reads straight to dbaTenkenKeihiKeisanKanri, and runs deletes and
' registrations inside one SQL Server transaction per call. DeleteData deletes each entity in its
' list. RegistData and RegistData3 first update every entity in updArray, passing blnKoshin to
' each update, then insert every entity in regArray and return the value of the last insert. A
' failure in any step rolls back the whole batch, is logged and is rethrown. The connection and
' transaction are disposed in every case.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports EvmeFen.Common
Imports MelleRa.DBA
Imports MelleRa.BR

Namespace BR
''' <summary>
''' brTenkenKeihiKeisanKanri
''' 
''' </summary>
''' <remarks></remarks>
Public Class brTenkenKeihiKeisanKanri
    Inherits BaseBusinessRule

#Region "   0) Load Configuration   "

    ''' <summary>
    ''' AppConfigファイルを読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub LoadConfigurator()
        ' app.configにコネクション情報が存在する場合、
        ' 読込処理は不要のため必要なし。
        Return
    End Sub

#End Region

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <param name="strID">点検項目コード</param>
    ''' <param name="strPatternMeisyo">点検項目コード(to)1</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(Optional ByVal strID As String = "", _
                                   Optional ByVal strPatternMeisyo As String = "") As DataTable
        Using dba As New dbaTenkenKeihiKeisanKanri
            ' Both filters default to empty strings and are passed on unchanged; the result is
            ' copied so the caller owns an independent table.
            Dim dt As DataTable = dba.SelectListData(strID, strPatternMeisyo)
            If IsNothing(dt) Then
                Return Nothing

            End If
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' Entity取得
    ''' </summary>
    ''' <param name="strID">ユーザコード</param>
    ''' <returns>取得Entity</returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal strID As String) As entityTenkenKeihikeisanKanri
        Dim rtnEntity As New entityTenkenKeihikeisanKanri
        Using dbaMst As New dbaTenkenKeihiKeisanKanri
            ' The returned entity is exactly what SelectUserData yields for strID.
            rtnEntity = dbaMst.SelectUserData(strID)
        End Using
        Return rtnEntity
    End Function

    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="delArray">削除の時</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaTenkenKeihiKeisanKanri
                ' All deletes share one transaction, so either every entity in delArray is deleted
                ' or, on any exception, none are.
                For Each dEntity As entityTenkenKeihikeisanKanri In delArray
                    hDL.Delete(tran, dEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="regArray">追加の時</param>
    ''' <param name="updArray">編集の時</param>
    ''' <param name="blnKoshin">履歴更新区分: True: 更新 ,False:履歴</param>
    ''' <returns>最後に追加したデータのInsert戻り値</returns>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, _
                               ByVal updArray As ArrayList, _
                               Optional ByVal blnKoshin As Boolean = True) As Integer
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        ' Stays 0 when regArray is empty, and is then the returned value.
        Dim intTenkenKoumokuIDNo As Integer = 0
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaTenkenKeihiKeisanKanri

                ' Updates run before inserts, the reverse of the order in
                ' brSystemSetteiFile.RegistData. blnKoshin is passed unchanged to every update and
                ' defaults to True.
                For Each uEntity As entityTenkenKeihikeisanKanri In updArray
                    hDL.Update(tran, uEntity, blnKoshin)
                Next

                For Each rEntity As entityTenkenKeihikeisanKanri In regArray
                    ' Overwritten on each insert, so only the last value survives; if three
                    ' inserts return 10, 11 and 12, the function returns 12.
                    intTenkenKoumokuIDNo = hDL.Insert(tran, rEntity)
                Next
            End Using

            ' The number is returned only after this commit succeeds; on failure the exception is
            ' rethrown and no number is returned.
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return intTenkenKoumokuIDNo
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="regArray">追加の時</param>
    ''' <param name="updArray">編集の時</param>
    ''' <param name="blnKoshin">履歴更新区分: True: 更新 ,False:履歴</param>
    ''' <returns>最後に追加したデータのInsert戻り値</returns>
    ''' <remarks></remarks>
    Public Function RegistData3(ByVal regArray As ArrayList, _
                               ByVal updArray As ArrayList, _
                               Optional ByVal blnKoshin As Boolean = True) As Integer
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Dim intTenkenKoumokuIDNo As Integer = 0
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaTenkenKeihiKeisanKanri

                For Each uEntity As entityTenkenKeihikeisanKanri In updArray
                    ' Differs from RegistData only by calling Update3 for each entity; the inserts
                    ' and the returned value work the same way.
                    hDL.Update3(tran, uEntity, blnKoshin)
                Next

                For Each rEntity As entityTenkenKeihikeisanKanri In regArray
                    intTenkenKoumokuIDNo = hDL.Insert(tran, rEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return intTenkenKoumokuIDNo
    End Function

End Class
End Namespace
