' Reads and writes rows of 工種関連分類マスタ, which link a 工事コード to a 大中分類コード with a 行位置, and also updates
' 中分類名マスタ. SelectUserData1 looks up one link by both codes and maps it into an entity, normalising
' its dates and delete flag. Delete0 and the transaction overload of Insert1 run in a transaction
' the caller passes in, so removing every row for a 工事コード and inserting a new set can be committed
' or rolled back together. The entity-only overloads of Insert1 and Update1 open their own
' connection and ReadCommitted transaction around the matching overload.
Option Explicit On

Imports System.Data
Imports System.Text
Imports System.Data.OleDb

Imports EvmeFen.Converter
Imports MelleRa.DBA

Namespace DBA
    Public Class dbaKosyuKanrenBunrui
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' 工種関連分類を取得する関数
        ''' </summary>
        ''' <param name="strKosyuCode">工事コード</param>
        ''' <param name="strCyuCode">大中分類ｺｰﾄﾞ</param>
        Public Function SelectUserData1(ByVal strKosyuCode As String, _
                                        ByVal strCyuCode As String) As Entity.entityKosyuKanrenBunrui
            Dim ds As DataSet
            ' A row is returned only when both the 工事コード and the 大中分類コード match exactly.
            Dim prStrKosyuCode As IDataParameter = Helper.CreateHasSettedParameter("@strKosyuCode", _
                                                                                   strKosyuCode)
            Dim prStrCyuCode As IDataParameter = Helper.CreateHasSettedParameter("@strCyuCode", _
                                                                                 strCyuCode)
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                       CommandType.Text, _
                                       CreateUserDataSQL1(), _
                                       prStrKosyuCode, _
                                       prStrCyuCode)
            ' Returns Nothing when no row matches; otherwise only the first row is converted.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(ds.Tables(0))
                    End If
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Selects every column with *, because ConvertDataSetToEntity1 reads the dates, the delete
        ''' flag and the user columns as well as the codes.
        ''' </summary>
        Private Function CreateUserDataSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("Select                " & ControlChars.CrLf)
                .Append("	*                  " & ControlChars.CrLf)
                .Append("From                  " & ControlChars.CrLf)
                .Append("	工種関連分類マスタ " & ControlChars.CrLf)
                .Append("Where                 " & ControlChars.CrLf)
                .Append("	(工事コード = @strKosyuCode)   " & ControlChars.CrLf)
                .Append("	And " & ControlChars.CrLf)
                .Append("	(大中分類コード = @strCyuCode) " & ControlChars.CrLf)
            End With
            Return cmdText.ToString
        End Function
        ''' <summary>
        ''' レコードをエンティティに変換する関数
        ''' </summary>
        ''' <param name="dt">レコードが格納されたデータテーブル</param>
        ''' <returns>エンティティデータモデル(単一レコード)</returns>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityKosyuKanrenBunrui
            Dim ent As New Entity.entityKosyuKanrenBunrui
            Dim dr As DataRow
            With ent
                dr = dt.Rows(0)
                ' Null 工事コード and 大中分類コード become empty strings, while a null 行位置 becomes "0".
                .KosyuCode = ConvNullToString(dr.Item("工事コード"), "")
                .GyoIchi = ConvNullToString(dr.Item("行位置"), "0")
                .CyuBunruiCode = ConvNullToString(dr.Item("大中分類コード"), "")
                ' A null date is not assigned at all. Any other value is formatted as "yyyy/MM/dd"
                ' and parsed back with CDate, which drops the time of day: a stored value with an
                ' afternoon time comes back as midnight of the same day.
                If Not IsDBNull(dr.Item("登録日")) Then
                    .TorokuBi = CDate(ConvDateToString(CDate(dr.Item("登録日")), _
                                                       "yyyy/MM/dd", _
                                                       CStr(Date.MinValue)))
                End If
                If Not IsDBNull(dr.Item("更新日")) Then
                    .KoshinBi = CDate(ConvDateToString(CDate(dr.Item("更新日")), _
                                                       "yyyy/MM/dd", _
                                                       CStr(Date.MinValue)))
                End If
                ' A null 削除フラグ counts as not deleted (0). Otherwise "False" gives 0, and "True"
                ' and every other value give 1, so any unexpected flag value is treated as
                ' deleted.
                If IsDBNull(dr.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' Null user columns become empty strings.
                .TorokuUser = ConvNullToString(dr.Item("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dr.Item("更新ユーザ"), "")
            End With
            Return ent
        End Function
        ''' <summary>
        ''' Opens its own connection and ReadCommitted transaction, inserts through the transaction
        ''' overload, and commits. On an exception it rolls back if a transaction exists and
        ''' rethrows, and it always disposes both objects.
        ''' </summary>
        Public Function Insert1(ByVal entity As Entity.entityKosyuKanrenBunrui) As Integer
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
        ''' Writes only 工事コード, 行位置 and 大中分類コード. The dates, delete flag and user columns that the
        ''' reader maps are given no values by this insert.
        ''' </summary>
        Public Function Insert1(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityKosyuKanrenBunrui) As Integer
            Dim params(2) As System.Data.IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@KosyuCode", _
                                                        entity.KosyuCode)
            params(1) = Helper.CreateHasSettedParameter("@GyoIchi", _
                                                        entity.GyoIchi)
            params(2) = Helper.CreateHasSettedParameter("@CyuBunruiCode", _
                                                        entity.CyuBunruiCode)
            Insert1 = Helper.ExecuteNonQuery(tran, _
                                             CommandType.Text, _
                                             CreateInsertSQL1, _
                                             params)
        End Function
        Private Function CreateInsertSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("INSERT INTO 工種関連分類マスタ " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	工事コード,     " & ControlChars.CrLf)
                .Append("	行位置,         " & ControlChars.CrLf)
                .Append("	大中分類コード  " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
                .Append("VALUES " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	@KosyuCode,     " & ControlChars.CrLf)
                .Append("	@GyoIchi,       " & ControlChars.CrLf)
                .Append("	@CyuBunruiCode  " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
            End With
            Return cmdText.ToString
        End Function

        ''' <summary>
        ''' 工事コードに紐づけられている工種関連分類を削除する関数
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">削除レコードを特定するデータモデル</param>
        ''' <returns>成否のステータス</returns>
        Public Function Delete0(ByVal tran As System.Data.IDbTransaction, _
                                ByVal entity As Entity.entityKosyuKanrenBunrui) As Integer
            ' Removes every row for the entity's 工事コード, whatever its 大中分類コード, inside the caller's
            ' transaction. It returns whatever Helper.ExecuteNonQuery returns.
            Dim prStrKosyuCode As IDataParameter = _
                Helper.CreateHasSettedParameter("@strKosyuCode", _
                                                entity.KosyuCode)
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateDeleteSQL0, _
                                          prStrKosyuCode)
        End Function
        Private Function CreateDeleteSQL0() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("DELETE                            " & ControlChars.CrLf)
                .Append("FROM                              " & ControlChars.CrLf)
                .Append("	工種関連分類マスタ             " & ControlChars.CrLf)
                .Append("WHERE                             " & ControlChars.CrLf)
                .Append("	(工事コード = @strKosyuCode)   " & ControlChars.CrLf)
            End With
            Return cmdText.ToString
        End Function
        ''' <summary>
        ''' Takes a 中分類名マスタ entity and updates that table, not 工種関連分類マスタ, using the same open,
        ''' begin, commit-or-rollback, dispose sequence as Insert1(entity).
        ''' </summary>
        Public Function Update1(ByVal entity As Entity.entityCyubunruiMaster) As Integer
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
        Public Function Update1(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityCyubunruiMaster) As Integer
            Dim params(10) As System.Data.IDataParameter
            params(0) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            params(1) = Helper.CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
            params(2) = Helper.CreateHasSettedParameter("CyuBunruiMeisyo", entity.CyuBunruiMeisyo)
            params(3) = Helper.CreateHasSettedParameter("Hyoji", entity.Hyoji)
            params(4) = Helper.CreateHasSettedParameter("ZeiRitsu", entity.ZeiRitsu)
            ' Date.MinValue serves as the marker for "no date": such a TorokuBi or KoshinBi is
            ' sent as DBNull instead of the minimum date.
            If entity.TorokuBi = Date.MinValue Then
                params(5) = Helper.CreateHasSettedParameter("TorokuBi", System.DBNull.Value)
            Else
                params(5) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(6) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(7) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Date.MinValue Then
                params(8) = Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                params(8) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(9) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            params(10) = Helper.CreateHasSettedParameter("Okiniiri", entity.Okiniiri)
            Update1 = Helper.ExecuteNonQuery(tran, _
                                             CommandType.Text, _
                                             CreateUpdateSQL1, _
                                             params)
        End Function
        ''' <summary>
        ''' The SET list rewrites 中分類名称, 表示, お気に入り, 税率, 削除フラグ, 更新日 and 更新ユーザ. Because the WHERE
        ''' matches on 中分類コード alone, one call changes every row carrying that code.
        ''' </summary>
        Private Function CreateUpdateSQL1() As String
            Dim cmdText As StringBuilder = New StringBuilder
            With cmdText
                .Append("UPDATE 中分類名マスタ                 " & ControlChars.CrLf)
                .Append("SET " & ControlChars.CrLf)
                .Append("	中分類名称    = @CyuBunruiMeisyo,  " & ControlChars.CrLf)
                .Append("	表示          = @Hyoji,            " & ControlChars.CrLf)
                .Append("	お気に入り    = @Okiniiri,         " & ControlChars.CrLf)
                .Append("	税率          = @ZeiRitsu,         " & ControlChars.CrLf)
                .Append("	削除フラグ    = @DelFlg,           " & ControlChars.CrLf)
                .Append("	更新日        = @KoshinBi,         " & ControlChars.CrLf)
                .Append("	更新ユーザ    = @KoshinUser        " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	(中分類コード = @CyuBunruiCode)    " & ControlChars.CrLf)
            End With
            Return cmdText.ToString
        End Function
    End Class
End Namespace
