' Wraps dbaRoumuSyurui as a business-rule layer. Reads return new DataTable copies or the entity
' the dba produces. Writes run inside one ReadCommitted SQL Server transaction per call and are
' committed on success. On any exception the transaction is rolled back, the error is logged with
' Logging.Error and rethrown, so the write methods return True or throw. Connections and dba
' objects are created per call and disposed before returning.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports MelleRa.DBA

Namespace BR

Public Class brRoumuSyurui
    Inherits MelleRa.BR.BaseBusinessRule

#Region " BaseBusinessRule抽象メソッドの実装 (必須) "

    ''' <summary>ロジックコンフィグの読み込み</summary>
    Protected Overrides Sub LoadConfigurator()
        ' ・ロジックを定義したコンフィグから内容を読み込む処理をコーディングする　←コンフィグを使用するロジックでは必ず実装する
    End Sub

#End Region

    ''' <summary>削除処理</summary>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
        ' Both start as Nothing, so Finally disposes only what setup managed to create, and
        ' rollback is tried only once a transaction exists.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()

            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaRoumuSyurui
                ' Each element is cast to entityRoumuSyurui. A wrong-typed element or any Delete1
                ' failure rolls back the deletions already made for earlier elements.
                For Each ent As entityRoumuSyurui In DeleteArray
                    dba.Delete1(tran, ent)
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

    ''' <summary>一覧表示用データを取得します。(FullVersion)</summary>
    Public Function SelectListData() As DataTable
        Using dba As New dbaRoumuSyurui()
            Dim dtbWork As DataTable = dba.SelectListData()
            ' An early Return inside Using still disposes the dba before control leaves.
            If IsNothing(dtbWork) Then
                Return Nothing
            End If

            ' A schema-only Clone plus ImportRow gives the caller a new table whose rows are
            ' copies.
            Dim dtbRet As DataTable = dtbWork.Clone

            For Each dr As DataRow In dtbWork.Rows
                dtbRet.ImportRow(dr)
            Next

            Return dtbRet
        End Using
    End Function

    ''' <summary>一覧表示用データを取得します。(パラメータ付き)</summary>
    Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                           ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                           ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using dba As New dbaRoumuSyurui()
            Dim dtbWork As DataTable = dba.SelectListData2(strCode_F, strCode_T, strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, _
                                                           strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser)
            If IsNothing(dtbWork) Then
                Return Nothing
            End If

            Dim dtbRet As DataTable = dtbWork.Clone
            ' The types are changed while the clone is still empty, because a DataColumn's
            ' DataType cannot be changed once the table holds data. The source result must have at
            ' least seven columns, or these indexed lookups throw.
            dtbRet.Columns(0).DataType = GetType(String)
            dtbRet.Columns(1).DataType = GetType(String)
            dtbRet.Columns(2).DataType = GetType(Integer)
            dtbRet.Columns(3).DataType = GetType(String)
            dtbRet.Columns(4).DataType = GetType(String)
            dtbRet.Columns(5).DataType = GetType(String)
            dtbRet.Columns(6).DataType = GetType(String)

            For Each dr As DataRow In dtbWork.Rows
                dtbRet.ImportRow(dr)
            Next

            Return dtbRet
        End Using
    End Function

    ''' <summary>1レコードデータ検索</summary>
    Public Function SelectUserEntity1(ByVal EmpCd As String) As entityRoumuSyurui
        Dim ret As entityRoumuSyurui = Nothing
        Using dba As New dbaRoumuSyurui()
            ' Returns the dba's result unchanged, so the caller gets Nothing whenever
            ' SelectUserData1 returns Nothing.
            ret = dba.SelectUserData1(EmpCd)
        End Using
        Return ret
    End Function

    ''' <summary>登録処理、更新処理</summary>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            '接続取得
            con = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続Open
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaRoumuSyurui
                ' 新規登録分
                For Each ent As entityRoumuSyurui In regArray
                    dba.Insert1(tran, ent)
                Next

                ' 更新分
                For Each ent As entityRoumuSyurui In updArray
                    dba.Update1(tran, ent)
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

        ' Reached only after Commit, since every failure path rethrows instead of returning False.
        Return True
    End Function

End Class
End Namespace
