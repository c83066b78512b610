' Reads and writes rows of the 金額率調整ファイル table, each holding a コード, a 名称 and a 率. Every public
' method gets its SQL text from a private CreateXxxSQL helper and runs it with parameters through
' Helper, on the connection returned by GetConnection("1", "外堀"). Insert1 and Update1 each have
' two overloads. The entity-only overload opens a connection and its own ReadCommitted
' transaction, then calls the overload that takes a transaction, which does the actual work.
' Delete1 exists only in the transaction form, so its caller must supply and commit the
' transaction. The select methods return Nothing rather than an empty result when no row matches.
Option Strict On
Option Explicit On
Imports System.Text
Imports EvmeFen.Converter
Imports MelleRa.ParamController
Imports MelleRa.DBA


Namespace DBA
    Public Class dbaKingakuRitsuCyosei
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' Deletes the rows whose コード equals entity.Code inside the caller's transaction and
        ''' returns what Helper.ExecuteNonQuery reports. Nothing is committed here, so whether the
        ''' delete stands depends on how the caller ends its transaction.
        ''' </summary>
        Public Function Delete1(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityKingakuRitsuCyosei) As Integer
            Dim params(1) As System.Data.IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@Code", entity.Code)
            Delete1 = Helper.ExecuteNonQuery(tran, _
                                             CommandType.Text, _
                                             CreateDeleteSQL1, _
                                             params)
        End Function
        Private Function CreateDeleteSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("DELETE FROM 金額率調整ファイル " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	コード = @Code " & ControlChars.CrLf)
            End With
            CreateDeleteSQL1 = cmdText.ToString
        End Function

        ''' <summary>
        ''' Loads every column of every row, ordered by コード, with no parameters. A result with zero
        ''' rows is turned into Nothing, so callers have to test for Nothing instead of checking
        ''' Rows.Count.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                       CommandType.Text, _
                                       CreateListDataSQL())
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            SelectListData = Nothing
        End Function
        Private Function CreateListDataSQL() As String
            Dim cmdText As StringBuilder = New StringBuilder
            'SQL文作成
            With cmdText
                .Append("Select " & ControlChars.CrLf)
                .Append("	*    " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append("	金額率調整ファイル " & ControlChars.CrLf)
                .Append("Order By " & ControlChars.CrLf)
                .Append("	コード " & ControlChars.CrLf)
            End With
            CreateListDataSQL = cmdText.ToString
        End Function
        ''' <summary>
        ''' Returns コード, 名称 and 率 ordered by コード, or Nothing when no rows come back. A given name
        ''' keeps the rows whose 名称 holds it; the table has no delete flag, dates or users to filter.
        ''' </summary>
        Public Function SelectListData2(ByVal strMeisyo As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokuBi_F As String, _
                                        ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, _
                                        ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable

            Dim alParamsCoueka As New ArrayList
            Dim cls As New MelleRa.ParamController
            Dim ds As DataSet
            Dim objParams(0) As System.Data.IDataParameter

            ' The SQL text and its parameter list are produced in one call, so a placeholder is
            ' added to the WHERE clause exactly when its value is added to alParamsCoueka.
            Dim strSql As String = Me.CreateListDataSQL2(strMeisyo, _
                                                         bolDelFlg, _
                                                         strTorokuBi_F, _
                                                         strTorokuBi_T, _
                                                         strKoshinBi_F, _
                                                         strKoshinBi_T, _
                                                         strTorokuUser, _
                                                         strKoshinUser, _
                                                         alParamsCoueka, _
                                                         cls)
            ' The list is only filled after CreateListDataSQL2 has run, which is why the SQL is
            ' built before ConvArrayToParam receives the list and objParams for the query.
            cls.ConvArrayToParam(alParamsCoueka, objParams)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                       CommandType.Text, _
                                       strSql, _
                                       objParams)
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            SelectListData2 = Nothing
        End Function
        Private Function CreateListDataSQL2(ByVal strMeisyo As String, _
                                            ByVal bolDelFlg As Boolean, _
                                            ByVal strTorokuBi_F As String, _
                                            ByVal strTorokuBi_T As String, _
                                            ByVal strKoshinBi_F As String, _
                                            ByVal strKoshinBi_T As String, _
                                            ByVal strTorokuUser As String, _
                                            ByVal strKoshinUser As String, _
                                            ByRef ArySearch As ArrayList, _
                                            ByRef clsParam As MelleRa.ParamController) As String
            Dim cmdText As StringBuilder = New StringBuilder
            'SQL文作成
            With cmdText
                .Append("Select            " & ControlChars.CrLf)
                .Append("	コード,        " & ControlChars.CrLf)
                .Append("	名称,          " & ControlChars.CrLf)
                .Append("	率             " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append("	金額率調整ファイル " & ControlChars.CrLf)
                ' VB compares a string with Nothing as if Nothing were an empty string, so both
                ' Nothing and "" leave out the WHERE clause and return every row. A value such as
                ' "abc" becomes the pattern "%abc%", which matches any 名称 containing it anywhere.
                If strMeisyo <> Nothing Then                               '名称
                    .Append("Where " & ControlChars.CrLf)
                    .Append("	名称 like @strMeisyo " & ControlChars.CrLf)
                    clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
                End If
                ' ORDER BY is appended after the optional WHERE, so the clause order stays valid
                ' whether or not a name filter was added.
                .Append("   ORDER BY       " & ControlChars.CrLf)
                .Append("   コード         " & ControlChars.CrLf)
            End With
            CreateListDataSQL2 = cmdText.ToString
        End Function
        ''' <summary>
        ''' Looks up one row by exact コード and converts it to an entity. When no row matches, it
        ''' returns Nothing.
        ''' </summary>
        Public Function SelectUserData1(ByVal strCode As String) As Entity.entityKingakuRitsuCyosei
            Dim ds As DataSet
            Dim prStrCode As System.Data.IDataParameter


            prStrCode = Helper.CreateHasSettedParameter("@strCode", strCode)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                       CommandType.Text, _
                                       CreateUserDataSQL1(), _
                                       prStrCode)
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(ds.Tables(0))
                    End If
                End If
            End If
            SelectUserData1 = Nothing
        End Function
        Private Function CreateUserDataSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("Select          " & ControlChars.CrLf)
                .Append("	コード,      " & ControlChars.CrLf)
                .Append("	名称,        " & ControlChars.CrLf)
                .Append("	率           " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append("	金額率調整ファイル " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append("	コード = @strCode " & ControlChars.CrLf)
            End With
            CreateUserDataSQL1 = cmdText.ToString
        End Function
        ''' <summary>
        ''' Only the first row of the table is read, so if several rows shared a コード the rest would
        ''' not reach the entity. Null コード and 名称 become empty strings.
        ''' </summary>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityKingakuRitsuCyosei
            Dim ent As New Entity.entityKingakuRitsuCyosei
            Dim dr As DataRow
            With ent
                dr = dt.Rows(0)
                .Code = EvmeFen.Converter.ConvNullToString(dr.Item("コード"), "")
                .Meisyo = EvmeFen.Converter.ConvNullToString(dr.Item("名称"), "")
                ' 率 is first read as text through ConvNullToString and then turned into a Decimal
                ' with CDec, so the stored value must be convertible to a number.
                .Ritsu = CDec(EvmeFen.Converter.ConvNullToString(dr.Item("率"), ""))
            End With
            ConvertDataSetToEntity1 = ent
        End Function

        ''' <summary>
        ''' Wraps the transaction overload. It opens the connection, starts a ReadCommitted
        ''' transaction, inserts, commits, and returns the count the overload reports.
        ''' </summary>
        Public Function Insert1(ByVal entity As Entity.entityKingakuRitsuCyosei) As Integer
            Dim cnn As IDbConnection
            Dim intCnt As Integer = 0
            cnn = Helper.GetConnection("1", "外堀")
            Dim objTran As IDbTransaction = Nothing

            Try
                cnn.Open()
                objTran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)
                intCnt = Insert1(objTran, entity)
                objTran.Commit()
            Catch ex As Exception
                If Not IsNothing(objTran) Then
                    objTran.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(objTran) Then
                    objTran.Dispose()
                End If
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return intCnt
        End Function

        ''' <summary>
        ''' Inserts one row from entity.Code, Meisyo and Ritsu within the caller's transaction and
        ''' returns the reported count.
        ''' </summary>
        Public Function Insert1(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityKingakuRitsuCyosei) As Integer
            Dim params(2) As System.Data.IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Code", entity.Code)
            params(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
            params(2) = Helper.CreateHasSettedParameter("Ritsu", entity.Ritsu)
            Insert1 = Helper.ExecuteNonQuery(tran, _
                                             CommandType.Text, _
                                             CreateInsertSQL1, _
                                             params)
        End Function
        Private Function CreateInsertSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("INSERT INTO 金額率調整ファイル " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	コード,             " & ControlChars.CrLf)
                .Append("	名称,               " & ControlChars.CrLf)
                .Append("	率                  " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
                .Append("VALUES " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	@Code,              " & ControlChars.CrLf)
                .Append("	@Meisyo,            " & ControlChars.CrLf)
                .Append("	@Ritsu              " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
            End With
            CreateInsertSQL1 = cmdText.ToString
        End Function

        ''' <summary>
        ''' Uses the same open, begin, commit-or-rollback, dispose sequence as Insert1(entity),
        ''' around the update overload.
        ''' </summary>
        Public Function Update1(ByVal entity As Entity.entityKingakuRitsuCyosei) As Integer
            Dim cnn As IDbConnection
            Dim intCnt As Integer = 0
            cnn = Helper.GetConnection("1", "外堀")
            Dim objTran As IDbTransaction = Nothing

            Try
                cnn.Open()
                objTran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)
                intCnt = Update1(objTran, entity)
                objTran.Commit()
            Catch ex As Exception
                If Not IsNothing(objTran) Then
                    objTran.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(objTran) Then
                    objTran.Dispose()
                End If
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return intCnt
        End Function

        ''' <summary>
        ''' Code2 picks the existing row and Code is the value written into it, which lets the key
        ''' itself change. With Code2 "A" and Code "B", the row stored under "A" ends up under "B".
        ''' When both are equal, only 名称 and 率 change.
        ''' </summary>
        Public Function Update1(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityKingakuRitsuCyosei) As Integer
            Dim params(3) As System.Data.IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Code", entity.Code)
            params(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
            params(2) = Helper.CreateHasSettedParameter("Ritsu", entity.Ritsu)
            params(3) = Helper.CreateHasSettedParameter("Code2", entity.Code2)
            Update1 = Helper.ExecuteNonQuery(tran, _
                                             CommandType.Text, _
                                             CreateUpdateSQL1, _
                                             params)
        End Function
        Private Function CreateUpdateSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("UPDATE 金額率調整ファイル         " & ControlChars.CrLf)
                .Append("SET " & ControlChars.CrLf)
                .Append("	コード        = @Code,         " & ControlChars.CrLf)
                .Append("	名称          = @Meisyo,       " & ControlChars.CrLf)
                .Append("	率            = @Ritsu         " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                ' The row is matched on @Code2, its current key, while the SET clause may replace
                ' コード with @Code.
                .Append("	コード        = @Code2         " & ControlChars.CrLf)
            End With
            CreateUpdateSQL1 = cmdText.ToString
        End Function

    End Class
End Namespace
