' Reads and writes rows of the 積算資料履歴マスタ table keyed by コード and maps them to and from
' entitySekisanShiryoRirekiMaster. Every read gets its connection from GetConnection with the same
' arguments and returns Nothing when the query yields no rows. Insert1 and Update1 each have a
' wrapper overload that opens a connection, begins a ReadCommitted transaction, calls the overload
' taking a transaction, and then commits or rolls back. Delete1 exists only in the transaction
' form, so its caller must supply and finish the transaction.
Option Explicit On

Imports MelleRa.DBA.Helper
Imports EvmeFen.Converter
Imports System.Data.SqlClient
Imports System.Text
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' SQL for each operation is built as text by a private Create...SQL function, and values
    ''' travel only as parameters from CreateHasSettedParameter.
    ''' </summary>
    Public Class dbaSekisanShiryoRirekiMaster
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' Removes every row whose コード equals entity.Code inside the caller's transaction and
        ''' returns the affected row count reported by ExecuteNonQuery, which is 0 when no row
        ''' matched.
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoRirekiMaster) As Integer
            Dim values(0) As IDataParameter
            values(0) = CreateHasSettedParameter("@Code", entity.Code)
            Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL1(), values)
        End Function

        Private Function CreateDeleteSQL1() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("DELETE FROM 積算資料履歴マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	コード = @Code " & vbCrLf)
            End With
            Return objSQL.ToString
        End Function

        ''' <summary>
        ''' Returns every column of every row ordered by コード, or Nothing when the table is empty, so
        ''' callers test for Nothing rather than for an empty table.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL())

            ' Both a missing DataSet and a result with zero rows collapse to the same Nothing
            ' result.
            If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If
        End Function

        Private Function CreateListDataSQL() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	積算資料履歴マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	コード " & vbCrLf)
            End With
            Return objSQL.ToString

        End Function

        ''' <summary>
        ''' Looks up one row by its code and maps it through ConvertDataSetToEntity1; if several
        ''' rows shared the code, only the first returned would be used.
        ''' </summary>
        Public Function SelectUserData1(ByVal strCode As Decimal) As entitySekisanShiryoRirekiMaster
            Dim value As IDataParameter = CreateHasSettedParameter("@strCode", strCode)

            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateUserDataSQL1, value)

            If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ConvertDataSetToEntity1(ds.Tables(0))
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Selects exactly the three columns ConvertDataSetToEntity1 reads, so adding a mapped
        ''' field means adding its column here as well.
        ''' </summary>
        Private Function CreateUserDataSQL1() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("Select          " & vbCrLf)
                .Append("	コード,  " & vbCrLf)
                .Append("	名称,        " & vbCrLf)
                .Append("	登録日      " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	積算資料履歴マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	コード = @strCode " & vbCrLf)
            End With
            Return objSQL.ToString

        End Function

        ''' <summary>
        ''' Returns the row with the highest コード whose 削除フラグ is 'False', or Nothing when there is
        ''' none.
        ''' </summary>
        Public Function SelectUserData2() As entitySekisanShiryoRirekiMaster
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateUserDataSQL2())

            If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ConvertDataSetToEntity1(ds.Tables(0))
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Top 1 combined with Order By コード desc picks the largest code. For example, with codes 3,
        ''' 7 and 9 where 9 is flagged deleted, the result is the row with code 7.
        ''' </summary>
        Private Function CreateUserDataSQL2() As String
            Dim objSQL As New StringBuilder

            With objSQL
                ' Eight columns are selected, but the converter fills only Code, Meisyo and
                ' TorokuBi, so the other entity properties keep their defaults.
                .Append("Select  Top 1         " & vbCrLf)
                .Append("	コード,            " & vbCrLf)
                .Append("	名称,              " & vbCrLf)
                .Append("	登録日,            " & vbCrLf)
                .Append("	登録日1,           " & vbCrLf)
                .Append("	更新日,            " & vbCrLf)
                .Append("	登録ユーザ,        " & vbCrLf)
                .Append("	更新ユーザ,        " & vbCrLf)
                .Append("	削除フラグ         " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	積算資料履歴マスタ " & vbCrLf)
                .Append(" Where " & vbCrLf)

                '削除対象データを除く
                .Append("	削除フラグ = 'False'  " & vbCrLf)

                .Append(" Order By " & vbCrLf)
                .Append("	コード desc        " & vbCrLf)

            End With
            Return objSQL.ToString

        End Function

        ''' <summary>
        ''' Maps only row 0 of the table; both callers check Rows.Count first, so an empty table
        ''' never reaches this function.
        ''' </summary>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entitySekisanShiryoRirekiMaster
            Dim entity As New entitySekisanShiryoRirekiMaster
            Dim dr As DataRow

            With entity
                dr = dt.Rows(0)

                ' A NULL コード becomes "0" and a NULL 名称 becomes an empty string, so these two
                ' properties are always set.
                .Code = ConvNullToString(dr("コード"), "0")
                .Meisyo = ConvNullToString(dr("名称"), "")

                ' When 登録日 is NULL, TorokuBi is left at its default instead of receiving the
                ' fallback value.
                If IsDBNull(dr("登録日")) = False Then
                    ' Formats the date with the pattern yyyy/MM/dd and passes DateTime.MinValue as
                    ' text as the fallback argument.
                    .TorokuBi = ConvDateToString(dr("登録日"), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If


            End With

            Return entity

        End Function


#Region " Insert "

        ''' <summary>
        ''' Runs the insert in its own connection and transaction and returns the inserted row
        ''' count.
        ''' </summary>
        Public Function Insert1(ByVal entity As entitySekisanShiryoRirekiMaster) As Integer
            Dim rowCount As Integer = 0
            Dim cn As IDbConnection = GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()

                ' The transaction is opened before the insert so that a failure can be rolled
                ' back.
                tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'トランザクションを設定
                rowCount = Insert1(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction threw, which is why it is
                ' checked before the rollback.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack trace, so callers
                ' see the real failure after the rollback.
                Throw
            Finally
                ' Runs on both success and failure and disposes the transaction before the
                ' connection that owns it.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return rowCount
        End Function


        ''' <summary>
        ''' Inserts one row using the caller's transaction. The caller commits, so nothing is
        ''' persisted until that happens.
        ''' </summary>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoRirekiMaster) As Integer
            Dim values(7) As IDataParameter

            values(0) = CreateHasSettedParameter("Code", entity.Code)
            values(1) = CreateHasSettedParameter("Meisyo", entity.Meisyo)

            ' A comparison with Nothing is true when the property holds its type's default, and in
            ' that case DBNull is sent so the column stores NULL. The same rule applies to
            ' KoshinBi and TorokuBi1 below.
            If entity.TorokuBi = Nothing Then
                values(2) = CreateHasSettedParameter("TorokuBi", System.DBNull.Value)
            Else
                values(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If

            ' TorokuUser, KoshinUser, DelFlg, Code and Meisyo are passed as they are, with no
            ' substitution of NULL for an empty value.
            values(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            values(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                values(5) = CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                values(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            values(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            If entity.TorokuBi1 = Nothing Then
                values(7) = CreateHasSettedParameter("TorokuBi1", System.DBNull.Value)
            Else
                values(7) = CreateHasSettedParameter("TorokuBi1", entity.TorokuBi1)
            End If

            Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL1, values)
        End Function

        Private Function CreateInsertSQL1() As String
            Dim objSQL As New StringBuilder

            With objSQL
                ' The column list and the VALUES list pair by position: 登録日1 takes @TorokuBi1, 更新日
                ' takes @KoshinBi, and 削除フラグ takes @DelFlg. The order of the parameter array does
                ' not follow this order.
                .Append("INSERT INTO 積算資料履歴マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	コード,             " & vbCrLf)
                .Append("	名称,               " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録日1,            " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                .Append("	削除フラグ          " & vbCrLf)
                .Append(") " & vbCrLf)

                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Code,        " & vbCrLf)
                .Append("	@Meisyo,            " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuBi1,         " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return objSQL.ToString

        End Function

#End Region

#Region " Update "

        ''' <summary>
        ''' Same connection, transaction, rollback and dispose pattern as the Insert1 wrapper,
        ''' applied to an update.
        ''' </summary>
        Public Function Update1(ByVal entity As entitySekisanShiryoRirekiMaster) As Integer
            Dim rowCount As Integer = 0
            Dim cn As IDbConnection = GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()

                tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'トランザクションを設定
                rowCount = Update1(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return rowCount
        End Function


        ''' <summary>
        ''' Builds the same eight parameters as Insert1, so both overloads accept a fully populated
        ''' entity.
        ''' </summary>
        Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoRirekiMaster) As Integer
            Dim values(7) As IDataParameter

            values(0) = CreateHasSettedParameter("Code", entity.Code)
            values(1) = CreateHasSettedParameter("Meisyo", entity.Meisyo)

            If entity.TorokuBi = Nothing Then
                values(2) = CreateHasSettedParameter("TorokuBi", System.DBNull.Value)
            Else
                values(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If

            values(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            values(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                values(5) = CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                values(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            values(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            If entity.TorokuBi1 = Nothing Then
                values(7) = CreateHasSettedParameter("TorokuBi1", System.DBNull.Value)
            Else
                values(7) = CreateHasSettedParameter("TorokuBi1", entity.TorokuBi1)
            End If


            Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL1, values)
        End Function

        ''' <summary>
        ''' Only 名称, 更新日 and 更新ユーザ are rewritten for the row whose コード matches. 登録日, 登録日1, 登録ユーザ and
        ''' 削除フラグ keep their stored values, and a code that matches no row updates nothing and
        ''' returns 0.
        ''' </summary>
        Private Function CreateUpdateSQL1() As String

            Dim objSQL As New StringBuilder

            With objSQL
                .Append("UPDATE 積算資料履歴マスタ             " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	名称          = @Meisyo,           " & vbCrLf)
                .Append("	更新日        = @KoshinBi,         " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser        " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	(コード = @Code)                   " & vbCrLf)
            End With

            Return objSQL.ToString

        End Function

#End Region

        ''' <summary>
        ''' Returns the largest コード in the table, or 0 when the table has no rows.
        ''' </summary>
        Public Function GetMaxCode() As Integer
            Dim iResValue As Integer = 0

            ' MAX over an empty table yields NULL, which arrives as DBNull, so iResValue stays 0
            ' in that case.
            If Not IsDBNull(ExecuteScalar(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateGetMaxCDSQL)) Then
                ' The query runs a second time to get the value, which CInt then converts. For
                ' example, stored codes 1, 2 and 5 give 5.
                iResValue = CInt(ExecuteScalar(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateGetMaxCDSQL))
            End If

            Return iResValue
        End Function

        ''' <summary>
        ''' No 削除フラグ filter is applied, so rows flagged as deleted still count toward the maximum.
        ''' </summary>
        Private Function CreateGetMaxCDSQL() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("Select " & vbCrLf)
                .Append("   MAX(コード) " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	積算資料履歴マスタ        " & vbCrLf)
            End With

            Return objSQL.ToString
        End Function

    End Class
End Namespace
