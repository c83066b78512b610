' Business rule layer for the cover-registration remarks data. Each method opens its own
' dbaHyoshiToroku_Biko and disposes of it before returning. The two list methods copy the dba's
' table into a fresh one, and the second also retypes its first eight columns. The delete and
' register methods use one connection and one ReadCommitted transaction per call and commit once
' at the end. On any exception they roll back, log and rethrow, so a False result is never
' returned.
Option Strict Off
Imports System.Data.OleDb

Namespace BR
''' <summary>
''' 表紙登録（備考）のビジネスルールクラスです
''' </summary>
''' <remarks></remarks>
Public Class brHyoshiToroku_Biko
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
        Using dba As New SytaVan.DBA.dbaHyoshiToroku_Biko
            Dim dt As DataTable = dba.SelectListData()
            ' A Nothing from the dba is returned as is.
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

        Using dba As New SytaVan.DBA.dbaHyoshiToroku_Biko
            ' All eight filter values, including the deleted flag and the date and user ranges,
            ' are forwarded unchanged. How empty strings are treated is up to the dba.
            Dim dt As DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dt) Then Return Nothing

            '** データ取得
            Dim dt2 As DataTable = dt.Clone
            ' Retyping by position requires at least eight columns: column 3 becomes Integer and
            ' the rest String. This must happen before ImportRow, while the clone is empty. A
            ' value that cannot be stored as the new type makes ImportRow throw.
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
        ' Both stay Nothing if the failure comes before they are created, which the checks in
        ' Catch and Finally allow for.
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyoshiToroku_Biko()
                ' Each element must be an entityMast. Every deletion shares the one transaction,
                ' so a single failure undoes all of them.
                For Each ent As Entity.entityMast In delArray
                    dba.Delete(trn, ent)

                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            ' Without a transaction there is nothing to roll back, as when the connection could
            ' not be opened.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw '発生した例外をそのままスロー
        Finally
            ' Disposal runs on success and failure alike, the transaction first and then its
            ' connection.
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

            Using dba As New DBA.dbaHyoshiToroku_Biko()
                For Each ent As Entity.entityMast In delArray
                    ' Same shape as DeleteData, except that Delete2 runs for each entity instead
                    ' of Delete. The whole list is still looped within one transaction.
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

            Using dba As New DBA.dbaHyoshiToroku_Biko()
                ' All inserts run before any update inside a single transaction. An empty list
                ' adds nothing, and a Nothing list throws and rolls back.
                For Each ent As Entity.entityMast In regArray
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
        ' Reached only after the commit; failures leave through the rethrow.
        Return True

    End Function

    ''' <summary>
    ''' ユーザーマスター情報表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
        ' The new entityMast is replaced by whatever SelectUserData returns, and the dba is
        ' disposed of before returning it.
        Dim ent As New Entity.entityMast
        Using dba As New DBA.dbaHyoshiToroku_Biko()
            ent = dba.SelectUserData(Meisyo)
        End Using
        Return ent
    End Function
End Class
End Namespace
