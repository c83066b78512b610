' Business rule layer over the display-name master table. Each method opens its own dbaHyojiMeisyo
' and disposes of it before returning. Reads go straight to the dba, except SelectListData, which
' keys and retypes the returned table before handing back a copy. Every write method opens one
' connection, runs all its entity operations in a single ReadCommitted transaction and commits. On
' any exception it rolls back, logs and rethrows, so callers see either True or an exception,
' never False. The three RegistData variants differ only in which dba update method they call.
Option Strict Off
Namespace BR
''' <summary>
''' 表示名称マスタのビジネスルールクラスです
''' </summary>
''' <remarks></remarks>
Public Class brHyojiMeisyo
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
    ''' データが存在するかを調べます
    ''' </summary>
    ''' <param name="SysNo">SYSNO</param>
    ''' <param name="DisplayNo">画面NO</param>
    ''' <param name="ItemNo">項目NO</param>
    ''' <param name="ControlNo">コントロールNO</param>
    ''' <returns>存在する場合、True</returns>
    ''' <remarks></remarks>
    Public Function isExists(Optional ByVal SysNo As String = "", Optional ByVal DisplayNo As String = "", _
                             Optional ByVal ControlNo As String = "", Optional ByVal ItemNo As String = "", _
                             Optional ByVal ColName As String = "") As Boolean

        ' The Using block disposes of the dba even though Return leaves from inside it. Arguments
        ' are forwarded by position in declared order, ControlNo before ItemNo. Omitted ones
        ' arrive as empty strings, and how those are matched is decided by dba.Exists.
        Using dba As New DBA.dbaHyojiMeisyo()
            Return dba.Exists(SysNo, DisplayNo, ControlNo, ItemNo, ColName)
        End Using
    End Function

    ''' <summary>
    ''' 一覧表示用データ取得の為の、SELECT文実行を行います
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectListData(Optional ByVal SysNo As String = "", _
                                   Optional ByVal DisplayNo As String = "", _
                                   Optional ByVal ControlNo As String = "", _
                                   Optional ByVal ItemNo As String = "", _
                                   Optional ByVal Order As String = "") As DataTable
        Using dba As New DBA.dbaHyojiMeisyo()
            Dim dt As DataTable = dba.SelectListData(SysNo, DisplayNo, ControlNo, ItemNo, Order)
            ' A Nothing result from the dba is passed straight through, so callers must check for
            ' Nothing before reading rows.
            If IsNothing(dt) Then Return Nothing

            '** KEY
            Dim key(3) As DataColumn
            key(0) = dt.Columns("SYSNO")
            key(1) = dt.Columns("画面NO")
            key(2) = dt.Columns("コントロールNO")
            key(3) = dt.Columns("項目NO")
            dt.PrimaryKey = key

            '** データ取得
            Dim dt2 As DataTable = dt.Clone()

            '** 各カラムの型を設定
            dt2.Columns(0).DataType = GetType(System.String)
            dt2.Columns(1).DataType = GetType(System.String)
            dt2.Columns(2).DataType = GetType(System.String)
            dt2.Columns(3).DataType = GetType(System.String)
            dt2.Columns(4).DataType = GetType(System.String)
            dt2.Columns(5).DataType = GetType(System.String)
            dt2.Columns(6).DataType = GetType(System.String)
            dt2.Columns(7).DataType = GetType(System.Int32)
            dt2.Columns(8).DataType = GetType(System.Boolean)
            dt2.Columns(9).DataType = GetType(System.Boolean)
            dt2.Columns(10).DataType = GetType(System.Boolean)
            dt2.Columns(11).DataType = GetType(System.Int32)
            dt2.Columns(12).DataType = GetType(System.Int32)
            dt2.Columns(13).DataType = GetType(System.Decimal)
            dt2.Columns(14).DataType = GetType(System.Boolean)
            dt2.Columns(15).DataType = GetType(System.String)
            dt2.Columns(16).DataType = GetType(System.String)
            dt2.Columns(17).DataType = GetType(System.String)
            dt2.Columns(18).DataType = GetType(System.Decimal)
            dt2.Columns(19).DataType = GetType(System.Boolean)

            ' ImportRow stores each value under the retyped columns, so a value that cannot be
            ' held as the new type makes the copy fail. A row repeating an earlier key combination
            ' is rejected by the cloned primary key.
            For Each dr As DataRow In dt.Rows
                dt2.ImportRow(dr)
            Next

            ' The returned table is separate from the dba's table and keyed on the four columns,
            ' so callers can look rows up with Rows.Find.
            Return dt2
        End Using
    End Function

    ''' <summary>
    ''' ユーザーデータを取得します（単一行）
    ''' </summary>
    ''' <param name="ColName"></param>
    ''' <param name="ControlNo"></param>
    ''' <param name="DisplayNo"></param>
    ''' <param name="ItemNo"></param>
    ''' <param name="SysNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal SysNo As String, ByVal DisplayNo As String, ByVal ControlNo As String, ByVal ItemNo As String, ByVal ColName As String) As Entity.entityHyojiMeisyo
        ' Ent is whatever SelectUserData returns. The dba is disposed of before the entity is
        ' handed back.
        Dim Ent As Entity.entityHyojiMeisyo = Nothing
        Using dba As New DBA.dbaHyojiMeisyo()
            Ent = dba.SelectUserData(SysNo, DisplayNo, ControlNo, ItemNo, ColName)
        End Using
        Return Ent
    End Function

    ''' <summary>
    ''' 登録・更新を行います
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        ' Both are declared outside Try so that Catch and Finally can see them. Either stays
        ' Nothing if the failure happens before it is created.
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            ' The connection arguments are fixed in code, so every write in this class goes
            ' through the same connection settings.
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            ' One transaction covers every insert and update below, so either all rows from both
            ' lists are saved or none are.
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyojiMeisyo()
                ' All inserts run before any update. Each element must be an entityHyojiMeisyo or
                ' the loop throws, and a Nothing list also throws; both cases end in rollback.
                ' Empty lists simply commit nothing.
                For Each ent As Entity.entityHyojiMeisyo In regArray
                    dba.Insert(trn, ent)
                Next

                For Each ent As Entity.entityHyojiMeisyo In updArray
                    dba.Update(trn, ent)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            ' trn is Nothing when opening the connection or starting the transaction failed, and
            ' then there is nothing to roll back.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The bare Throw keeps the original exception and stack trace after logging, so a
            ' failed save never reaches Return True.
            Throw '発生した例外をそのままスロー
        Finally
            ' The transaction is disposed of before its connection, and both are released on
            ' success and failure alike.
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' Reached only after a successful commit.
        Return True
    End Function

    ''' <summary>
    ''' 登録・更新を行います
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RegistData2(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyojiMeisyo()
                For Each ent As Entity.entityHyojiMeisyo In regArray
                    dba.Insert(trn, ent)
                Next

                For Each ent As Entity.entityHyojiMeisyo In updArray
                    ' Same as RegistData except that updates go through Update2. Inserts still run
                    ' first within the same transaction.
                    dba.Update2(trn, ent)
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
    Public Function RegistData3(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyojiMeisyo()
                For Each ent As Entity.entityHyojiMeisyo In regArray
                    dba.Insert(trn, ent)
                Next

                For Each ent As Entity.entityHyojiMeisyo In updArray
                    ' Same as RegistData except that updates go through Update3, after all
                    ' inserts.
                    dba.Update3(trn, ent)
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
    ''' 表示名称マスタからデータを削除します
    ''' </summary>
    ''' <param name="DeleteArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaHyojiMeisyo()
                ' Every entity in DeleteArray is deleted within the one transaction, so a failure
                ' on any item undoes the deletions already made.
                For Each ent As Entity.entityHyojiMeisyo In DeleteArray
                    dba.Delete(trn, ent)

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
    ''' 表示名称マスタから1件データを検索する
    ''' </summary>
    ''' <param name="FormName"></param>
    ''' <param name="ControlName"></param>
    ''' <param name="IndexPosition"></param>
    ''' <param name="ColumnPosition"></param>
    ''' <param name="RowPosition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isSelectNameOld(ByVal FormName As String, _
                                    ByVal ControlName As String, _
                                    ByVal IndexPosition As String, _
                                    ByVal ColumnPosition As String, _
                                    ByVal RowPosition As String) As String
        ' Forwards the five location values unchanged and returns the dba's string. The dba is
        ' disposed of as Return leaves the Using block.
        Using dba As New DBA.dbaHyojiMeisyo()
            Return dba.SelectNameOld(FormName, _
                                     ControlName, _
                                     IndexPosition, _
                                     ColumnPosition, _
                                     RowPosition)
        End Using

    End Function
End Class
End Namespace
