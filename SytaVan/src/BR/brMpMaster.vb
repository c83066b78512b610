' Reads and writes rows through dbaMpMaster, on a connection opened with a different second
' argument from the other classes here. List reads copy the dba result into a new DataTable.
' SelectListData2 to 4 also retype the copy by column position: columns 0 to 6 and 10 to 12 become
' String and 7 to 9 become Decimal. RegistData and DeleteData run each batch on one ReadCommitted
' transaction. That transaction commits at the end, or it rolls back and the exception is rethrown
' as it is.
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR
Public Class brMpMaster
    Inherits MelleRa.BR.BaseBusinessRule

#Region " データ取得 "

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' DataTable.Copy duplicates the schema and the rows in one call, so the result no longer
    ''' depends on the dba object disposed at the end of the Using block. A Nothing result stays
    ''' Nothing.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Using db As New dbaMpMaster
            Dim dt As DataTable = db.SelectListData()

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Copy

            Return dtClone

        End Using
    End Function

    ''' <summary>
    ''' The seven _S and _E pairs are forwarded to the dba layer unchanged and in the same order.
    ''' The result is copied the same way as in the overload without parameters.
    ''' </summary>
    Public Function SelectListData(ByVal strMaker_S As String, ByVal strMaker_E As String _
                                , ByVal strDaibunrui_S As String, ByVal strDaibunrui_E As String _
                                , ByVal strCyubunrui_S As String, ByVal strCyubunrui_E As String _
                                , ByVal strHyojijun_S As String, ByVal strHyojijun_E As String _
                                , ByVal strSyohinCD_S As String, ByVal strSyohinCD_E As String _
                                , ByVal strHinmei_S As String, ByVal strHinmei_E As String _
                                , ByVal strKikakumei_S As String, ByVal strKikakumei_E As String) As DataTable
        Using db As New dbaMpMaster
            Dim dt As DataTable = db.SelectListData(strMaker_S, strMaker_E _
                                                  , strDaibunrui_S, strDaibunrui_E _
                                                  , strCyubunrui_S, strCyubunrui_E _
                                                  , strHyojijun_S, strHyojijun_E _
                                                  , strSyohinCD_S, strSyohinCD_E _
                                                  , strHinmei_S, strHinmei_E _
                                                  , strKikakumei_S, strKikakumei_E)
            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Copy

            Return dtClone

        End Using
    End Function

#End Region

#Region " データ登録・更新 "

    ''' <summary>
    ''' Inserts run before updates on one transaction, so an update in updArray can see rows
    ''' inserted earlier in the same call. Returns True on success, and any failure rolls back both
    ''' lists and rethrows.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            ' If GetConnection or Open throws, tx is Nothing and the rollback is skipped. The
            ' connection, if it was created, is still disposed in Finally.
            cn = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMpMaster
                'INSERTの実行
                For Each entity As entityMpMaster In regArray
                    TranDB.Insert(tx, entity)
                Next

                'UPDATEの実行
                For Each entity As entityMpMaster In updArray
                    TranDB.Update(tx, entity)
                Next
            End Using

            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If
            ' Throw without an argument passes the original exception and its stack trace to the
            ' caller.
            Throw
        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

#End Region

#Region " データ削除 "

    ''' <summary>
    ''' Deletes every entity in one transaction. An empty delArray commits an empty transaction and
    ''' still returns True.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMpMaster
                For Each entity As entityMpMaster In delArray
                    TranDB.Delete(tx, entity)
                Next

            End Using

            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If
            Throw
        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

#End Region

#Region " メーカー登録用データ取得 "

    ''' <summary>
    ''' Clone copies only the schema, and that is what lets the column types change before any rows
    ''' exist. DataType cannot be changed on a column that already holds data.
    ''' </summary>
    Public Function SelectListData2(ByVal strDay As String) As DataTable

        Using db As New dbaMpMaster

            'メーカー登録用データで絞り込む
            Dim dt As DataTable = db.SelectListData2(strDay)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone

            ' The dba table must have at least 13 columns, because columns 0 to 12 are retyped by
            ' position, not by name. These assignments must all come before the ImportRow loop
            ' below.
            dtClone.Columns(0).DataType = GetType(System.String)
            dtClone.Columns(1).DataType = GetType(System.String)
            dtClone.Columns(2).DataType = GetType(System.String)
            dtClone.Columns(3).DataType = GetType(System.String)
            dtClone.Columns(4).DataType = GetType(System.String)
            dtClone.Columns(5).DataType = GetType(System.String)
            dtClone.Columns(6).DataType = GetType(System.String)
            dtClone.Columns(7).DataType = GetType(System.Decimal)
            dtClone.Columns(8).DataType = GetType(System.Decimal)
            dtClone.Columns(9).DataType = GetType(System.Decimal)
            dtClone.Columns(10).DataType = GetType(System.String)
            dtClone.Columns(11).DataType = GetType(System.String)
            dtClone.Columns(12).DataType = GetType(System.String)

            'データをコピー
            For Each dr As DataRow In dt.Rows
                ' ImportRow converts each value into the retyped column. For example, a numeric
                ' 123 in column 0 arrives as the string "123", and values in columns 7 to 9 arrive
                ' as Decimal.
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

#End Region

#Region " 価格登録用データ取得 "

    ''' <summary>
    ''' Applies the same retyping and copy as SelectListData2 to the rows chosen by
    ''' strKensakuKikakuCD and decTanka. Both values are only forwarded to the dba layer.
    ''' </summary>
    Public Function SelectListData3(ByVal strKensakuKikakuCD As String, ByVal decTanka As Decimal) As DataTable

        Using db As New dbaMpMaster

            Dim dt As DataTable = db.SelectListData3(strKensakuKikakuCD, decTanka)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone

            dtClone.Columns(0).DataType = GetType(System.String)
            dtClone.Columns(1).DataType = GetType(System.String)
            dtClone.Columns(2).DataType = GetType(System.String)
            dtClone.Columns(3).DataType = GetType(System.String)
            dtClone.Columns(4).DataType = GetType(System.String)
            dtClone.Columns(5).DataType = GetType(System.String)
            dtClone.Columns(6).DataType = GetType(System.String)
            dtClone.Columns(7).DataType = GetType(System.Decimal)
            dtClone.Columns(8).DataType = GetType(System.Decimal)
            dtClone.Columns(9).DataType = GetType(System.Decimal)
            dtClone.Columns(10).DataType = GetType(System.String)
            dtClone.Columns(11).DataType = GetType(System.String)
            dtClone.Columns(12).DataType = GetType(System.String)

            'データをコピー
            For Each dr As DataRow In dt.Rows
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

#End Region

#Region " 反映処理用データ取得 "

    ''' <summary>
    ''' Uses the same 13-column layout and conversion as SelectListData2 and 3. strDay and strDBname
    ''' are only forwarded to the dba layer.
    ''' </summary>
    Public Function SelectListData4(ByVal strDay As String, ByVal strDBname As String) As DataTable

        Using db As New dbaMpMaster

            Dim dt As DataTable = db.SelectListData4(strDay, strDBname)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone

            dtClone.Columns(0).DataType = GetType(System.String)
            dtClone.Columns(1).DataType = GetType(System.String)
            dtClone.Columns(2).DataType = GetType(System.String)
            dtClone.Columns(3).DataType = GetType(System.String)
            dtClone.Columns(4).DataType = GetType(System.String)
            dtClone.Columns(5).DataType = GetType(System.String)
            dtClone.Columns(6).DataType = GetType(System.String)
            dtClone.Columns(7).DataType = GetType(System.Decimal)
            dtClone.Columns(8).DataType = GetType(System.Decimal)
            dtClone.Columns(9).DataType = GetType(System.Decimal)
            dtClone.Columns(10).DataType = GetType(System.String)
            dtClone.Columns(11).DataType = GetType(System.String)
            dtClone.Columns(12).DataType = GetType(System.String)

            'データをコピー
            For Each dr As DataRow In dt.Rows
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

    ''' <summary>
    ''' Only column 0 is forced to String here, and every other column keeps the type it had in the
    ''' dba table. intMode is only forwarded, and a table with no rows still returns an empty clone.
    ''' </summary>
    Public Function SelectListData5(ByVal intMode As Integer) As DataTable

        Using db As New dbaMpMaster
            Dim dt As DataTable = db.SelectListData5(intMode)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone

            dtClone.Columns(0).DataType = GetType(System.String)

            'データをコピー
            For Each dr As DataRow In dt.Rows
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

#End Region

End Class
End Namespace
