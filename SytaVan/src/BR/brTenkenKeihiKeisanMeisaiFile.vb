' Reads and writes records through dbaTenkenKeihiKeisanMeisaiFile, keyed by strMeisaiTsunagiKbn
' and strGyoNo. SelectListData and SelectUserEntity pass through to the access object, and the
' list is rebuilt into a separate table. DeleteData and DeleteData2 remove each listed entity
' through Delete or Delete2. RegistData updates every entity in updArray before inserting every
' entity in regArray. Each of these three write functions runs in its own ReadCommitted
' transaction on one SQL Server connection. It commits only when all steps succeed, and otherwise
' rolls back, logs and rethrows.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports EvmeFen.Common
Imports MelleRa.DBA
Imports MelleRa.BR

Namespace BR
''' <summary>
''' Keeps no fields; each function creates and disposes its own access object, and the write
''' functions also create and dispose their own connection.
''' </summary>
Public Class brTenkenKeihiKeisanMeisaiFile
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
    ''' DataGriewを取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(Optional ByVal strMeisaiTsunagiKbn As String = "", _
                                   Optional ByVal strGyoNo As String = "") As DataTable
        Using dba As New dbaTenkenKeihiKeisanMeisaiFile
            ' Both keys default to empty strings and are passed on unchanged.
            Dim dt As DataTable = dba.SelectListData(strMeisaiTsunagiKbn, strGyoNo)
            If IsNothing(dt) Then
                Return Nothing
            End If
            ' Unlike the retyping functions elsewhere, no column type is changed after Clone, so
            ' the loop produces a copy with the source schema, each imported row keeping its
            ' values and row state.
            Dim dtResult As DataTable = dt.Clone()

            For Each dr As DataRow In dt.Rows
                dtResult.ImportRow(dr)
            Next

            ' Returns an empty table, not Nothing, when the query finds no rows.
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' Entity取得
    ''' </summary>
    ''' <param name="strMeisaiTsunagiKbn">点検項目コード</param>
    ''' <param name="strGyoNo">点検項目コード2</param>
    ''' <returns>取得Entity</returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal strMeisaiTsunagiKbn As String, ByVal strGyoNo As String) As entityTenkenKeihikeisanMeisaiFile
        Dim rtnEntity As New entityTenkenKeihikeisanMeisaiFile
        Using dbaMst As New dbaTenkenKeihiKeisanMeisaiFile
            ' The entity is whatever SelectUserData returns for the two keys.
            rtnEntity = dbaMst.SelectUserData(strMeisaiTsunagiKbn, strGyoNo)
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

            Using hDL As New dbaTenkenKeihiKeisanMeisaiFile
                ' A Nothing delArray, or an element that is not an
                ' entityTenkenKeihikeisanMeisaiFile, throws inside the Try, so the deletes done so
                ' far are rolled back.
                For Each dEntity As entityTenkenKeihikeisanMeisaiFile In delArray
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
    ''' 削除処理 
    ''' </summary>
    ''' <param name="delArray">削除の時</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaTenkenKeihiKeisanMeisaiFile
                For Each dEntity As entityTenkenKeihikeisanMeisaiFile In delArray
                    ' Same transaction handling as DeleteData; only the per-entity call changes to
                    ' Delete2.
                    hDL.Delete2(tran, dEntity)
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
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaTenkenKeihiKeisanMeisaiFile
                ' Updates come before inserts, so no update sees rows inserted in the same call;
                ' both lists share one transaction.
                For Each uEntity As entityTenkenKeihikeisanMeisaiFile In updArray
                    hDL.Update(tran, uEntity)
                Next
                For Each rEntity As entityTenkenKeihikeisanMeisaiFile In regArray
                    hDL.Insert(tran, rEntity)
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
        ' Always True when reached; failures surface as the rethrown exception.
        Return True
    End Function

End Class
End Namespace
