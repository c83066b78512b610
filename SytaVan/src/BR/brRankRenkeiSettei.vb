' Reads and saves rank link settings through dbaRankRenkeiSettei. SelectListData passes its
' optional filter, empty by default, to the data-access object and returns a row-by-row copy of
' its table, or Nothing when that object returns Nothing. RegistData runs each entity of updArray
' through Update inside one ReadCommitted transaction, which is committed whole or rolled back,
' logged and rethrown.
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
Public Class brRankRenkeiSettei
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' ランク連携設定のデータを取得する
    ''' </summary>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks>2015.03.05</remarks>
    Public Function SelectListData(Optional ByVal strRank As String = "") As DataTable

        Dim Result As DataTable

        Using dac As New DBA.dbaRankRenkeiSettei

            ' The empty default for strRank is passed on unchanged; what an empty filter selects
            ' is decided by the data-access object.
            Dim ResultTemp As DataTable = dac.SelectListData(strRank)

            If IsNothing(ResultTemp) Then
                Return Nothing
            End If

            Result = ResultTemp.Clone()

            For Each row As DataRow In ResultTemp.Rows
                Result.ImportRow(row)
            Next

        End Using

        Return Result

    End Function


    ''' <summary>
    ''' ランク連携設定のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.03.05</remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dac As New DBA.dbaRankRenkeiSettei()

                ' Each element must be an entityRankRenkeiSettei, or the cast throws and every
                ' update already made in this call is rolled back.
                For Each a As Entity.entityRankRenkeiSettei In updArray
                    dac.Update(tr, a)
                Next


            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function

End Class
End Namespace
