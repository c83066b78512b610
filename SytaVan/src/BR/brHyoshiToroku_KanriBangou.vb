' Business rule layer for the cover-registration control-number data. Each method opens its own
' dbaHyoshiToroku_KanriBangou and disposes of it before returning. The list methods copy the dba's
' table into a new one, and the filtered variant also retypes the first eight columns. Deletes,
' inserts and updates run inside one ReadCommitted transaction per call, committed once at the
' end. Any exception rolls back, is logged and is rethrown, so these methods return True or throw.
Option Strict Off
Imports System.Data.OleDb

Namespace BR
''' <summary>
''' 表紙登録（管理番号）のビジネスルールクラスです
''' </summary>
''' <remarks></remarks>
Public Class brHyoshiToroku_KanriBangou
    Inherits MelleRa.BR.BaseBusinessRule


#Region " ■ 親クラス方法オーバーライド ■ "

    ''' <summary>
    ''' DBA設定を行います
    ''' </summary>
    ''' <remarks>LoadConfigurator() は必ず上書きする必要があります。</remarks>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#End Region

    ''' <summary>
    ''' 一覧表示用データ取得の為の、SELECT文実行を行います
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        Using dba As New SytaVan.DBA.dbaHyoshiToroku_KanriBangou
            Dim dt As DataTable = dba.SelectListData()
            ' A Nothing table from the dba is returned unchanged.
            If IsNothing(dt) Then Return Nothing

            '** データ取得
            Dim dt2 As DataTable = dt.Clone()
            For Each dr As DataRow In dt.Rows
                dt2.ImportRow(dr)
            Next
            Return dt2

        End Using
    End Function

    ''' <summary>
    ''' SELECTを実行します　inName
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

        Using dba As New SytaVan.DBA.dbaHyoshiToroku_KanriBangou
            ' The name, deleted flag, date ranges and user filters are forwarded as given. Their
            ' meaning when empty is left to the dba.
            Dim dt As DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dt) Then Return Nothing

            '** データ取得
            Dim dt2 As DataTable = dt.Clone
            ' Columns are retyped by position before any row is imported, while a DataType change
            ' is still allowed. Column 3 becomes Integer and columns 0 to 7 otherwise String, so
            ' at least eight columns are needed. An unconvertible value makes ImportRow throw.
            With dt2
                .Columns(0).DataType = GetType(String)
                .Columns(1).DataType = GetType(String)
                .Columns(2).DataType = GetType(String)
                .Columns(3).DataType = GetType(Integer)
                .Columns(4).DataType = GetType(String)
                .Columns(5).DataType = GetType(String)
                .Columns(6).DataType = GetType(String)
                .Columns(7).DataType = GetType(String)
                For Each dr As DataRow In dt.Rows
                    .ImportRow(dr)
                Next
            End With
            Return dt2
        End Using
    End Function


    ''' <summary>
    ''' 削除を実行します（複数削除対応）
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Declared outside Try so the Catch and Finally checks can tell whether each was ever
        ' created.
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyoshiToroku_KanriBangou()
                For Each ent As Entity.entityMast In delArray
                    ' Every entity must be an entityMast. All deletions share one transaction, so
                    ' one failure rolls back the earlier ones too.
                    dba.Delete(trn, ent)

                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            ' trn is Nothing if the connection or transaction could not be started, and then no
            ' rollback is attempted.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw '発生した例外をそのままスロー
        Finally
            ' The transaction and then the connection are disposed of whether the work committed
            ' or failed.
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True

    End Function

    ''' <summary>
    ''' 削除を実行します（単一削除対応）
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyoshiToroku_KanriBangou()
                For Each ent As Entity.entityMast In delArray
                    ' Same as DeleteData except that each entity goes through Delete2. The full
                    ' list is still processed in one transaction.
                    dba.Delete2(trn, ent)

                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw '発生した例外をそのままスロー
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 登録・更新を行います
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyoshiToroku_KanriBangou()
                For Each ent As Entity.entityMast In regArray
                    ' Inserts for every entity in regArray finish before any update starts, all in
                    ' the same transaction. A Nothing list throws and triggers rollback.
                    dba.Insert(trn, ent)

                Next
                For Each ent As Entity.entityMast In updArray
                    dba.Update(trn, ent)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw '発生した例外をそのままスロー
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' Only reached after a successful commit.
        Return True

    End Function

    ''' <summary>
    ''' ユーザーマスター情報表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
        ' The freshly created entityMast is overwritten by the dba's result, which is what the
        ' caller receives.
        Dim ent As New Entity.entityMast
        Using dba As New DBA.dbaHyoshiToroku_KanriBangou()
            ent = dba.SelectUserData(Meisyo)
        End Using
        Return ent
    End Function
End Class
End Namespace
