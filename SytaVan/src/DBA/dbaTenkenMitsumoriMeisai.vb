' Reads, inserts, updates, deletes and copies rows of the 点検見積明細データ table, whose rows are keyed by
' 見積番号, 工事行位置 and 行番号. Every query is SQL text built by a private Create…SQL function and run with
' named parameters, so changing a column means changing the builder, the parameter array and the
' mapping in ConvertDataSetToEntity together. Methods that take an IDbTransaction run inside the
' caller's transaction. Overloads without one open their own connection, begin a ReadCommitted
' transaction, delegate to the transactional overload, then commit or roll back. Update3, Update4,
' Update5 and Update6 each rewrite 行番号 differently within one 見積番号 and 工事行位置 block.
Option Explicit On

Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports System.Text
Imports SytaVan.Entity
Namespace DBA
Public Class dbaTenkenMitsumoriMeisai
    Inherits DataAccessBase

    ''' <summary>見積明細データリスト取得処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoNo">行番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks>見積番号、行番号、工事行位置で抽出</remarks>

    Public Function SelectListData(ByVal strMitsumoriNo As String,
                               ByVal strGyoNo As String, ByVal strGyoichi As String) As DataTable

        ' All three parameters are bound on every call, even when CreateListDataSQL leaves a
        ' condition out because its argument is empty; the statement then does not reference that
        ' parameter. The names must match the placeholders @MitsumoriNo, @GyoNo and @Gyoichi
        ' written by the builder.
        Dim prms(2) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
        prms(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

        ' Runs the dynamic SELECT on a SQL Server connection from Helper.GetConnection. Every
        ' self-contained method in this class passes the same GetConnection arguments, so pointing
        ' the class at another database means changing each of these calls.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                                  CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                                                  prms)

        ' Three guards turn a missing result into Nothing: no DataSet, no first table, or a first
        ' table with zero rows. Callers therefore receive Nothing rather than an empty DataTable
        ' and must test for it before touching Rows.
        If IsNothing(ds) Then Return Nothing
        If IsNothing(ds.Tables(0)) Then Return Nothing

        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        ' The returned table keeps the ordering set in CreateListDataSQL: 見積番号, then 工事行位置, then
        ' 行番号.
        Return ds.Tables(0)

    End Function


    ''' <summary>見積明細データリスト取得SQL生成処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoNo">行番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>リスト用のSQLを生成</remarks>

    Private Function CreateListDataSQL(ByVal strMitsumoriNo As String,
                                       ByVal strGyoNo As String, ByVal strGyoichi As String
                                        ) As String

        ' The table name is held in a constant only in this builder; the other builders write
        ' 点検見積明細データ inline, so renaming the table means editing each of them.
        Const ENTITY As String = "点検見積明細データ"

        Dim retSQL As New StringBuilder

        With retSQL
            ' The statement is assembled line by line with vbCrLf and tab padding; the whitespace
            ' only makes the SQL text readable and does not change its meaning.
            .Append("Select " & vbCrLf)
            .Append(vbTab & "*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append(vbTab & ENTITY & " " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This fixed first condition lets every optional filter below start with And, with no
            ' need to track which condition comes first. It also means rows whose 見積番号 is empty or
            ' NULL are never returned, since NULL <> '' is not true in SQL.
            .Append(vbTab & "見積番号 <> '' " & vbCrLf)
            ' An empty argument drops the filter rather than matching empty values. In Visual
            ' Basic a Nothing string also compares equal to "", so passing Nothing behaves like
            ' passing "". Example: ("M1", "", "") returns every row of M1 across all 工事行位置 and
            ' 行番号.
            If strMitsumoriNo <> "" Then
                .Append("And " & vbCrLf)
                .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            End If
            If strGyoNo <> "" Then
                .Append("And " & vbCrLf)
                .Append(vbTab & "行番号 = @GyoNo " & vbCrLf)
            End If
            ' The parameter is named @Gyoichi, but it filters the 工事行位置 column, not 行番号.
            If strGyoichi <> "" Then
                .Append("And " & vbCrLf)
                .Append(vbTab & "工事行位置 = @Gyoichi " & vbCrLf)
            End If
            ' SelectUserData depends on this order because it keeps only the first row. When
            ' several rows match, the one with the smallest 見積番号, then 工事行位置, then 行番号 is the one
            ' converted.
            .Append("Order By " & vbCrLf)
            .Append(vbTab & "見積番号,工事行位置,行番号  " & vbCrLf)
        End With


        Return retSQL.ToString

    End Function


    ''' <summary>
    ''' 見積明細データ取得処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoNo">行番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <returns>Entity</returns>
    ''' <remarks>見積番号、行番号、工事行位置で抽出</remarks>
    Public Function SelectUserData(ByVal strMitsumoriNo As String,
                               ByVal strGyoNo As String, ByVal strGyoichi As String) As entityTenkenMitsumoriMeisai

        ' Uses the same three parameters and the same builder as SelectListData, so both methods
        ' filter the same way; they differ only in what they return.
        Dim prms(2) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
        prms(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                                                   CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                                                                   prms)

        ' As in SelectListData, a missing DataSet, a missing table or zero rows yields Nothing
        ' instead of an empty entity.
        If IsNothing(ds) Then Return Nothing
        If IsNothing(ds.Tables(0)) Then Return Nothing

        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        ' Only the first row of the ordered result is mapped, and any further matching rows are
        ' discarded. To target one specific row, pass all three keys.
        Return ConvertDataSetToEntity(ds.Tables(0))


    End Function

    ''' <summary>
    ''' 見積明細データ設定処理
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    ''' <returns>Entity</returns>
    ''' <remarks>Entityへ設定</remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityTenkenMitsumoriMeisai

        ' Maps the first row of the table onto a new entity. Each column is read by name through
        ' Converter.ConvNullToString, with "" as the second argument for text columns and "0" for
        ' numeric ones. The column names here must match those written by the INSERT and UPDATE
        ' builders, because reading a DataRow by a name the table lacks raises an exception.
        Dim Entity As New entityTenkenMitsumoriMeisai
        Dim dr As DataRow
        ' Rows(0) requires at least one row; SelectUserData returns before calling here when the
        ' table is empty.
        dr = dt.Rows(0)
        With Entity
            '見積番号
            .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")
            '行番号
            .GyoNo = Converter.ConvNullToString(dr("行番号"), "0")
            '工事行位置
            .KojiGyo = Converter.ConvNullToString(dr("工事行位置"), "0")
            '計算式
            .Keisanshiki = Converter.ConvNullToString(dr("計算式"), "")
            '品目名称
            .HinmokuName = Converter.ConvNullToString(dr("品目名称"), "")
            '規格名称
            .KikakuName = Converter.ConvNullToString(dr("規格名称"), "")
            '計算数量
            .KeisanSu = Converter.ConvNullToString(dr("計算数量"), "0")
            '数量
            .Suryo = Converter.ConvNullToString(dr("数量"), "0")
            '単位名称
            .TaniName = Converter.ConvNullToString(dr("単位名称"), "")
            '機器単価
            .KikiTanka = Converter.ConvNullToString(dr("機器点検単価"), "0")
            '機器金額
            .KikiKingaku = Converter.ConvNullToString(dr("機器点検金額"), "0")
            '総合単価
            .SogoTanka = Converter.ConvNullToString(dr("総合点検単価"), "0")
            '総合金額
            .SogoKingaku = Converter.ConvNullToString(dr("総合点検金額"), "0")
            '点検合計金額
            .TenkenKingaku = Converter.ConvNullToString(dr("点検合計金額"), "0")
            '機器原価
            .KikiGenka = Converter.ConvNullToString(dr("機器点検原価"), "0")
            '総合原価
            .SogoGenka = Converter.ConvNullToString(dr("総合点検原価"), "0")
            '原価金額
            .GenkaKingaku = Converter.ConvNullToString(dr("原価合計金額"), "0")
            '範囲1開始
            .Hani1Kaishi = Converter.ConvNullToString(dr("範囲1開始"), "0")
            '範囲1終了
            .Hani1Syuryo = Converter.ConvNullToString(dr("範囲1終了"), "0")
            '機器単価歩掛
            .Kiki1Bugakari = Converter.ConvNullToString(dr("機器点検1歩掛"), "0")
            '機器単価単価
            .Kiki1Tanka = Converter.ConvNullToString(dr("機器点検1単価"), "0")
            '総合単価歩掛
            .Sogo1Bugakari = Converter.ConvNullToString(dr("総合点検1歩掛"), "0")
            '総合単価単価
            .Sogo1Tanka = Converter.ConvNullToString(dr("総合点検1単価"), "0")
            '範囲2開始
            .Hani2Kaishi = Converter.ConvNullToString(dr("範囲2開始"), "0")
            '範囲2終了
            .Hani2Syuryo = Converter.ConvNullToString(dr("範囲2終了"), "0")
            '機器単価歩掛
            .Kiki2Bugakari = Converter.ConvNullToString(dr("機器点検2歩掛"), "0")
            '機器単価単価
            .Kiki2Tanka = Converter.ConvNullToString(dr("機器点検2単価"), "0")
            '総合単価歩掛
            .Sogo2Bugakari = Converter.ConvNullToString(dr("総合点検2歩掛"), "0")
            '総合単価単価
            .Sogo2Tanka = Converter.ConvNullToString(dr("総合点検2単価"), "0")
            '範囲3開始
            .Hani3Kaishi = Converter.ConvNullToString(dr("範囲3開始"), "0")
            '範囲3終了
            .Hani3Syuryo = Converter.ConvNullToString(dr("範囲3終了"), "0")
            '機器単価歩掛
            .Kiki3Bugakari = Converter.ConvNullToString(dr("機器点検3歩掛"), "0")
            '機器単価単価
            .Kiki3Tanka = Converter.ConvNullToString(dr("機器点検3単価"), "0")
            '総合単価歩掛
            .Sogo3Bugakari = Converter.ConvNullToString(dr("総合点検3歩掛"), "0")
            '総合単価単価
            .Sogo3Tanka = Converter.ConvNullToString(dr("総合点検3単価"), "0")
            '範囲4開始
            .Hani4Kaishi = Converter.ConvNullToString(dr("範囲4開始"), "0")
            '範囲4終了
            .Hani4Syuryo = Converter.ConvNullToString(dr("範囲4終了"), "0")
            '機器単価歩掛
            .Kiki4Bugakari = Converter.ConvNullToString(dr("機器点検4歩掛"), "0")
            '機器単価単価
            .Kiki4Tanka = Converter.ConvNullToString(dr("機器点検4単価"), "0")
            '総合単価歩掛
            .Sogo4Bugakari = Converter.ConvNullToString(dr("総合点検4歩掛"), "0")
            '総合単価単価
            .Sogo4Tanka = Converter.ConvNullToString(dr("総合点検4単価"), "0")
            '範囲5開始
            .Hani5Kaishi = Converter.ConvNullToString(dr("範囲5開始"), "0")
            '範囲5終了
            .Hani5Syuryo = Converter.ConvNullToString(dr("範囲5終了"), "0")
            '機器単価歩掛
            .Kiki5Bugakari = Converter.ConvNullToString(dr("機器点検5歩掛"), "0")
            '機器単価単価
            .Kiki5Tanka = Converter.ConvNullToString(dr("機器点検5単価"), "0")
            '総合単価歩掛
            .Sogo5Bugakari = Converter.ConvNullToString(dr("総合点検5歩掛"), "0")
            '総合単価単価
            .Sogo5Tanka = Converter.ConvNullToString(dr("総合点検5単価"), "0")
            '登録日 
            If IsDBNull(dr("登録日")) = False Then
                ' The date is formatted as yyyy/MM/dd, so any time-of-day part is dropped on the
                ' way into the entity. When the column is DBNull, the assignment is skipped and
                ' TorokuBi keeps whatever value a new entity starts with.
                .TorokuBi = Converter.ConvDateToString(CType(dr("登録日"), Date), "yyyy/MM/dd", CStr(Date.MinValue))
            End If
            '更新日 
            If IsDBNull(dr("更新日")) = False Then
                ' Handled like 登録日: formatted to yyyy/MM/dd only when the column is not DBNull;
                ' otherwise KoshinBi keeps the entity's initial value.
                .KoshinBi = Converter.ConvDateToString(CType(dr("更新日"), Date), "yyyy/MM/dd", CStr(Date.MinValue))
            End If
            '登録ユーザー 
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            '更新ユーザー 
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
            '削除フラグ 
            If IsDBNull(dr("削除フラグ")) = True Then
                ' A NULL 削除フラグ is read as 0.
                .DelFlg = 0
            Else
                ' The flag is held as Object and compared with the strings "False" and "True".
                ' Visual Basic converts the operands for these comparisons, so a Boolean column
                ' value of True compares equal to "True".
                Dim flg As Object = dr("削除フラグ")
                If flg = "False" Then
                    .DelFlg = 0
                ElseIf flg = "True" Then
                    .DelFlg = 1
                Else
                    ' Any value other than "False" or "True" also maps to 1, so apart from NULL,
                    ' only a value equal to "False" gives 0.
                    .DelFlg = 1
                End If
            End If
        End With

        Return Entity

    End Function

    ''' <summary>見積明細データ削除処理</summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>削除件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Only 見積番号 is bound; every other property of the entity is ignored.
        Dim prms(0) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

        ' Runs inside the caller's transaction and returns the count of removed rows. That is
        ' every row with this 見積番号, whatever its 工事行位置, 行番号 or 削除フラグ. An empty 見積番号 matches only
        ' rows whose 見積番号 is empty.
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 見積明細データ削除処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>削除用のSQLを生成</remarks>
    Private Function CreateDeleteSQL() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' The only filter is 見積番号. For comparison, CreateDeleteSQL1 also requires 削除フラグ =
            ' 'True', and CreateDeleteSQL2 and CreateDeleteSQL3 narrow the delete by 工事行位置 and
            ' 行番号.
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function

    ''' <summary>
    ''' 見積明細データ完全削除処理
    ''' </summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>削除件数</returns>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Binds the same single parameter as Delete. The difference lies entirely in
        ' CreateDeleteSQL1, which removes only those rows of this 見積番号 that carry 削除フラグ = 'True'.
        Dim prms(0) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL1(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 見積明細データ完全削除処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>完全削除用のSQLを生成</remarks>
    Private Function CreateDeleteSQL1() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            ' Rows whose 削除フラグ is NULL or false survive this delete. Example: three rows under one
            ' 見積番号 flagged True, False and NULL leave two rows behind, and the call reports 1.
            .Append(" AND " & vbCrLf)
            .Append(vbTab & "削除フラグ = 'True'       " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function

    ''' <summary>見積明細データ削除処理</summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>削除件数</returns>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Narrows the delete to one 工事行位置 block: entity.KojiGyo is bound as @Gyoichi, and
        ' entity.GyoNo is not used.
        Dim prms(1) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@Gyoichi", entity.KojiGyo)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL2(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 見積明細データ削除処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>削除用のSQLを生成</remarks>
    Private Function CreateDeleteSQL2() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' Removes every 行番号 under the given pair of 見積番号 and 工事行位置.
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "工事行位置 = @Gyoichi " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function

    ''' <summary>見積明細データ削除処理</summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>削除件数</returns>
    Public Function Delete3(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' All three keys are bound, so only rows matching 見積番号, 行番号 and 工事行位置 together are
        ' removed.
        Dim prms(2) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prms(2) = Helper.CreateHasSettedParameter("@Gyoichi", entity.KojiGyo)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL3(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 見積明細データ削除処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>削除用のSQLを生成</remarks>
    Private Function CreateDeleteSQL3() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' A result of zero means no row carried that combination of keys; it is not treated as
            ' an error.
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "行番号 = @GyoNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "工事行位置 = @Gyoichi " & vbCrLf)
        End With


        Return retSQL.ToString

    End Function

    ''' <summary>削除処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="intKojiGyoIchi">工事行位置</param>
    ''' <param name="decGyoNo">行番号</param>
    ''' <returns>削除件数</returns>
    Public Function Delete4(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal intKojiGyoIchi As Integer, ByVal decGyoNo As Decimal) As Integer

        ' Unlike Delete3, the keys arrive as typed values: 行番号 as Decimal and 工事行位置 as Integer, so
        ' a fractional line number such as 2.5 can be passed directly.
        Dim prms(2) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", decGyoNo)
        prms(2) = Helper.CreateHasSettedParameter("@Gyoichi", intKojiGyoIchi)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL4(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 削除用のSQL生成
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>見積番号、工事行位置、行番号を元に削除</remarks>
    Private Function CreateDeleteSQL4() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            ' 行番号 >= @GyoNo removes the given line and every later line in the block. Example:
            ' rows 1, 2, 3 and 4 with @GyoNo = 3 leave rows 1 and 2, and the call reports 2.
            .Append(vbTab & "行番号 >= @GyoNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "工事行位置 = @Gyoichi " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function


    ''' <summary>削除処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="intKojiGyoIchi">工事行位置</param>
    ''' <param name="decGyoNoS">削除開始行番号</param>
    ''' <param name="decGyoNoE">削除終了行番号</param>
    ''' <returns>削除件数</returns>
    Public Function Delete5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal intKojiGyoIchi As Integer, ByVal decGyoNoS As Decimal, ByVal decGyoNoE As Decimal) As Integer

        ' Both bounds are inclusive, as CreateDeleteSQL5 shows. A start greater than the end
        ' matches no row, so nothing is deleted.
        Dim prms(3) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@GyoNoS", decGyoNoS)
        prms(2) = Helper.CreateHasSettedParameter("@GyoNoE", decGyoNoE)
        prms(3) = Helper.CreateHasSettedParameter("@Gyoichi", intKojiGyoIchi)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL5(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 削除用のSQL生成処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateDeleteSQL5() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("DELETE FROM 点検見積明細データ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "工事行位置 = @Gyoichi " & vbCrLf)
            .Append("AND " & vbCrLf)
            ' The parentheses only group the range; since every condition is joined by AND, they
            ' do not change the result. Example: rows 1 to 6 with @GyoNoS = 2 and @GyoNoE = 4
            ' delete 2, 3 and 4 and keep 1, 5 and 6.
            .Append(vbTab & "(行番号 >= @GyoNoS " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "行番号 <= @GyoNoE) " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function

    ''' <summary>
    ''' 見積明細データ登録処理
    ''' </summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>登録件数</returns>
    ''' <remarks>トランザクション制御</remarks>
    Public Function Insert(ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' This overload owns its connection and transaction, so the insert commits alone. When the
        ' insert must succeed or fail together with other changes, use Insert(tran, entity)
        ' instead.
        Dim ret As Integer = 0

        ' The connection is created outside Try but opened inside it, so a failure to open is
        ' caught by the same handler.
        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            ' ReadCommitted is the isolation level used by every self-contained wrapper in this
            ' class.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Insert(tran, entity)

            ' Commit runs only when the inner insert returned without throwing.
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing when cn.Open or BeginTransaction fails, so rollback is
            ' attempted only once a transaction exists.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' Throw with no argument rethrows the original exception with its stack trace, so
            ' after the rollback the caller sees the real database error.
            Throw
        Finally
            ' The Finally block disposes the transaction and the connection on both the success
            ' path and the failure path.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積明細データ登録処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' The array holds 52 parameters, indices 0 to 51, one for each column listed in
        ' CreateInsertSQL. Every placeholder in that SQL needs a parameter here with exactly the
        ' same name.
        Dim prms(51) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                   '見積番号
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)                               '行番号
        prms(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)                           '工事行位置
        prms(3) = Helper.CreateHasSettedParameter("@Keisanshiki", entity.Keisanshiki)                   '計算式
        prms(4) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)                   '品目名称
        prms(5) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)                     '規格名称
        prms(6) = Helper.CreateHasSettedParameter("@KeisanSu", entity.KeisanSu)                         '計算数量
        prms(7) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)                               '数量
        prms(8) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)                         '単位名称
        prms(9) = Helper.CreateHasSettedParameter("@KikiTanka", entity.KikiTanka)                       '機器単価
        prms(10) = Helper.CreateHasSettedParameter("@KikiKingaku", entity.KikiKingaku)                  '機器金額
        prms(11) = Helper.CreateHasSettedParameter("@SogoTanka", entity.SogoTanka)                      '総合単価
        prms(12) = Helper.CreateHasSettedParameter("@SogoKingaku", entity.SogoKingaku)                  '総合金額
        prms(13) = Helper.CreateHasSettedParameter("@TenkenKingaku", entity.TenkenKingaku)              '点検合計金額
        prms(14) = Helper.CreateHasSettedParameter("@KikiGenka", entity.KikiGenka)                      '機器原価
        prms(15) = Helper.CreateHasSettedParameter("@SogoGenka", entity.SogoGenka)                      '総合原価
        prms(16) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)                '原価金額
        prms(17) = Helper.CreateHasSettedParameter("@Hani1Kaishi", entity.Hani1Kaishi)                  '範囲1開始
        prms(18) = Helper.CreateHasSettedParameter("@Hani1Syuryo", entity.Hani1Syuryo)                  '範囲1終了
        prms(19) = Helper.CreateHasSettedParameter("@Kiki1Bugakari", entity.Kiki1Bugakari)              '機器単価歩掛
        prms(20) = Helper.CreateHasSettedParameter("@Kiki1Tanka", entity.Kiki1Tanka)                    '機器単価単価
        prms(21) = Helper.CreateHasSettedParameter("@Sogo1Bugakari", entity.Sogo1Bugakari)              '総合単価歩掛
        prms(22) = Helper.CreateHasSettedParameter("@Sogo1Tanka", entity.Sogo1Tanka)                    '総合単価単価
        prms(23) = Helper.CreateHasSettedParameter("@Hani2Kaishi", entity.Hani2Kaishi)                  '範囲2開始
        prms(24) = Helper.CreateHasSettedParameter("@Hani2Syuryo", entity.Hani2Syuryo)                  '範囲2終了
        prms(25) = Helper.CreateHasSettedParameter("@Kiki2Bugakari", entity.Kiki2Bugakari)              '機器単価歩掛
        prms(26) = Helper.CreateHasSettedParameter("@Kiki2Tanka", entity.Kiki2Tanka)                    '機器単価単価
        prms(27) = Helper.CreateHasSettedParameter("@Sogo2Bugakari", entity.Sogo2Bugakari)              '総合単価歩掛
        prms(28) = Helper.CreateHasSettedParameter("@Sogo2Tanka", entity.Sogo2Tanka)                    '総合単価単価
        prms(29) = Helper.CreateHasSettedParameter("@Hani3Kaishi", entity.Hani3Kaishi)                  '範囲3開始
        prms(30) = Helper.CreateHasSettedParameter("@Hani3Syuryo", entity.Hani3Syuryo)                  '範囲3終了
        prms(31) = Helper.CreateHasSettedParameter("@Kiki3Bugakari", entity.Kiki3Bugakari)              '機器単価歩掛
        prms(32) = Helper.CreateHasSettedParameter("@Kiki3Tanka", entity.Kiki3Tanka)                    '機器単価単価
        prms(33) = Helper.CreateHasSettedParameter("@Sogo3Bugakari", entity.Sogo3Bugakari)              '総合単価歩掛
        prms(34) = Helper.CreateHasSettedParameter("@Sogo3Tanka", entity.Sogo3Tanka)                    '総合単価単価
        prms(35) = Helper.CreateHasSettedParameter("@Hani4Kaishi", entity.Hani4Kaishi)                  '範囲4開始
        prms(36) = Helper.CreateHasSettedParameter("@Hani4Syuryo", entity.Hani4Syuryo)                  '範囲4終了
        prms(37) = Helper.CreateHasSettedParameter("@Kiki4Bugakari", entity.Kiki4Bugakari)              '機器単価歩掛
        prms(38) = Helper.CreateHasSettedParameter("@Kiki4Tanka", entity.Kiki4Tanka)                    '機器単価単価
        prms(39) = Helper.CreateHasSettedParameter("@Sogo4Bugakari", entity.Sogo4Bugakari)              '総合単価歩掛
        prms(40) = Helper.CreateHasSettedParameter("@Sogo4Tanka", entity.Sogo4Tanka)                    '総合単価単価
        prms(41) = Helper.CreateHasSettedParameter("@Hani5Kaishi", entity.Hani5Kaishi)                  '範囲5開始
        prms(42) = Helper.CreateHasSettedParameter("@Hani5Syuryo", entity.Hani5Syuryo)                  '範囲5終了
        prms(43) = Helper.CreateHasSettedParameter("@Kiki5Bugakari", entity.Kiki5Bugakari)              '機器単価歩掛
        prms(44) = Helper.CreateHasSettedParameter("@Kiki5Tanka", entity.Kiki5Tanka)                    '機器単価単価
        prms(45) = Helper.CreateHasSettedParameter("@Sogo5Bugakari", entity.Sogo5Bugakari)              '総合単価歩掛
        prms(46) = Helper.CreateHasSettedParameter("@Sogo5Tanka", entity.Sogo5Tanka)                    '総合単価単価
        '登録日
        If entity.TorokuBi = CDate(Date.MinValue) Then
            ' An entity whose TorokuBi equals Date.MinValue is stored with a NULL 登録日 instead of
            ' that date.
            prms(47) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prms(47) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        '更新日
        If entity.KoshinBi = CDate(Date.MinValue) Then
            ' Likewise, a KoshinBi equal to Date.MinValue is written as NULL.
            prms(48) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prms(48) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prms(49) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                    '登録ユーザー
        prms(50) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                    '更新ユーザー
        ' DelFlg is passed as the entity holds it; ConvertDataSetToEntity produces 0 or 1 when
        ' reading rows back.
        prms(51) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                            '削除フラグ

        ' Returns the count reported for the single-row INSERT. Any database error propagates to
        ' the caller; in the self-contained Insert, that error triggers the rollback.
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateInsertSQL(), _
                                      prms)
    End Function

    ''' <summary>
    ''' 見積明細データ登録用のSQL生成処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateInsertSQL() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' The column list and the VALUES list pair up by position, so the Nth column receives
            ' the Nth placeholder. Adding a column means adding it to both lists, to the parameter
            ' array in Insert, and to the mapping in ConvertDataSetToEntity.
            .Append("INSERT INTO 点検見積明細データ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" 見積番号,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            .Append(" 工事行位置,  " & vbCrLf)
            .Append(" 計算式,  " & vbCrLf)
            .Append(" 品目名称,  " & vbCrLf)
            .Append(" 規格名称,  " & vbCrLf)
            .Append(" 計算数量,  " & vbCrLf)
            .Append(" 数量,  " & vbCrLf)
            .Append(" 単位名称,  " & vbCrLf)
            .Append(" 機器点検単価,  " & vbCrLf)
            .Append(" 機器点検金額,  " & vbCrLf)
            .Append(" 総合点検単価,  " & vbCrLf)
            .Append(" 総合点検金額,  " & vbCrLf)
            .Append(" 点検合計金額,  " & vbCrLf)
            .Append(" 機器点検原価,  " & vbCrLf)
            .Append(" 総合点検原価,  " & vbCrLf)
            .Append(" 原価合計金額,  " & vbCrLf)
            .Append(" 範囲1開始,  " & vbCrLf)
            .Append(" 範囲1終了,  " & vbCrLf)
            .Append(" 機器点検1歩掛,  " & vbCrLf)
            .Append(" 機器点検1単価,  " & vbCrLf)
            .Append(" 総合点検1歩掛,  " & vbCrLf)
            .Append(" 総合点検1単価,  " & vbCrLf)
            .Append(" 範囲2開始,  " & vbCrLf)
            .Append(" 範囲2終了,  " & vbCrLf)
            .Append(" 機器点検2歩掛,  " & vbCrLf)
            .Append(" 機器点検2単価,  " & vbCrLf)
            .Append(" 総合点検2歩掛,  " & vbCrLf)
            .Append(" 総合点検2単価,  " & vbCrLf)
            .Append(" 範囲3開始,  " & vbCrLf)
            .Append(" 範囲3終了,  " & vbCrLf)
            .Append(" 機器点検3歩掛,  " & vbCrLf)
            .Append(" 機器点検3単価,  " & vbCrLf)
            .Append(" 総合点検3歩掛,  " & vbCrLf)
            .Append(" 総合点検3単価,  " & vbCrLf)
            .Append(" 範囲4開始,  " & vbCrLf)
            .Append(" 範囲4終了,  " & vbCrLf)
            .Append(" 機器点検4歩掛,  " & vbCrLf)
            .Append(" 機器点検4単価,  " & vbCrLf)
            .Append(" 総合点検4歩掛,  " & vbCrLf)
            .Append(" 総合点検4単価,  " & vbCrLf)
            .Append(" 範囲5開始,  " & vbCrLf)
            .Append(" 範囲5終了,  " & vbCrLf)
            .Append(" 機器点検5歩掛,  " & vbCrLf)
            .Append(" 機器点検5単価,  " & vbCrLf)
            .Append(" 総合点検5歩掛,  " & vbCrLf)
            .Append(" 総合点検5単価,  " & vbCrLf)
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            .Append(" 削除フラグ  " & vbCrLf)
            .Append(") " & vbCrLf)
            ' The last entry in each list has no trailing comma; keep it that way when appending
            ' columns.
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" @MitsumoriNo,  " & vbCrLf)
            .Append(" @GyoNo,  " & vbCrLf)
            .Append(" @KojiGyo,  " & vbCrLf)
            .Append(" @Keisanshiki,  " & vbCrLf)
            .Append(" @HinmokuName,  " & vbCrLf)
            .Append(" @KikakuName,  " & vbCrLf)
            .Append(" @KeisanSu,  " & vbCrLf)
            .Append(" @Suryo,  " & vbCrLf)
            .Append(" @TaniName,  " & vbCrLf)
            .Append(" @KikiTanka,  " & vbCrLf)
            .Append(" @KikiKingaku,  " & vbCrLf)
            .Append(" @SogoTanka,  " & vbCrLf)
            .Append(" @SogoKingaku,  " & vbCrLf)
            .Append(" @TenkenKingaku,  " & vbCrLf)
            .Append(" @KikiGenka,  " & vbCrLf)
            .Append(" @SogoGenka,  " & vbCrLf)
            .Append(" @GenkaKingaku,  " & vbCrLf)
            .Append(" @Hani1Kaishi,  " & vbCrLf)
            .Append(" @Hani1Syuryo,  " & vbCrLf)
            .Append(" @Kiki1Bugakari,  " & vbCrLf)
            .Append(" @Kiki1Tanka,  " & vbCrLf)
            .Append(" @Sogo1Bugakari,  " & vbCrLf)
            .Append(" @Sogo1Tanka,  " & vbCrLf)
            .Append(" @Hani2Kaishi,  " & vbCrLf)
            .Append(" @Hani2Syuryo,  " & vbCrLf)
            .Append(" @Kiki2Bugakari,  " & vbCrLf)
            .Append(" @Kiki2Tanka,  " & vbCrLf)
            .Append(" @Sogo2Bugakari,  " & vbCrLf)
            .Append(" @Sogo2Tanka,  " & vbCrLf)
            .Append(" @Hani3Kaishi,  " & vbCrLf)
            .Append(" @Hani3Syuryo,  " & vbCrLf)
            .Append(" @Kiki3Bugakari,  " & vbCrLf)
            .Append(" @Kiki3Tanka,  " & vbCrLf)
            .Append(" @Sogo3Bugakari,  " & vbCrLf)
            .Append(" @Sogo3Tanka,  " & vbCrLf)
            .Append(" @Hani4Kaishi,  " & vbCrLf)
            .Append(" @Hani4Syuryo,  " & vbCrLf)
            .Append(" @Kiki4Bugakari,  " & vbCrLf)
            .Append(" @Kiki4Tanka,  " & vbCrLf)
            .Append(" @Sogo4Bugakari,  " & vbCrLf)
            .Append(" @Sogo4Tanka,  " & vbCrLf)
            .Append(" @Hani5Kaishi,  " & vbCrLf)
            .Append(" @Hani5Syuryo,  " & vbCrLf)
            .Append(" @Kiki5Bugakari,  " & vbCrLf)
            .Append(" @Kiki5Tanka,  " & vbCrLf)
            .Append(" @Sogo5Bugakari,  " & vbCrLf)
            .Append(" @Sogo5Tanka,  " & vbCrLf)
            .Append(" @TorokuBi,  " & vbCrLf)
            .Append(" @KoshinBi,  " & vbCrLf)
            .Append(" @TorokuUser,  " & vbCrLf)
            .Append(" @KoshinUser,  " & vbCrLf)
            .Append(" @DelFlg  " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        Return retSQL.ToString

    End Function

    ''' <summary>
    ''' 見積明細データ更新処理
    ''' </summary>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>更新件数</returns>
    ''' <remarks>トランザクション制御</remarks>
    Public Function Update(ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Wraps Update(tran, entity) in its own connection and ReadCommitted transaction, using
        ' the same open, commit, rollback and dispose pattern as Insert(entity).
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update(tran, entity)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' 見積明細データ更新処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">見積明細Entity</param>
    ''' <returns>更新件数</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' The array holds 53 parameters, indices 0 to 52: the 52 used by Insert plus @OldIchi.
        ' @MitsumoriNo and @KojiGyo appear only in the WHERE clause. @OldIchi finds the row by its
        ' stored 行番号, while @GyoNo supplies the new one.
        Dim prms(52) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                   '見積番号
        prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)                               '行番号
        prms(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)                           '工事行位置
        prms(3) = Helper.CreateHasSettedParameter("@Keisanshiki", entity.Keisanshiki)                   '計算式
        prms(4) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)                   '品目名称
        prms(5) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)                     '規格名称
        prms(6) = Helper.CreateHasSettedParameter("@KeisanSu", entity.KeisanSu)                         '計算数量
        prms(7) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)                               '数量
        prms(8) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)                         '単位名称
        prms(9) = Helper.CreateHasSettedParameter("@KikiTanka", entity.KikiTanka)                       '機器単価
        prms(10) = Helper.CreateHasSettedParameter("@KikiKingaku", entity.KikiKingaku)                  '機器金額
        prms(11) = Helper.CreateHasSettedParameter("@SogoTanka", entity.SogoTanka)                      '総合単価
        prms(12) = Helper.CreateHasSettedParameter("@SogoKingaku", entity.SogoKingaku)                  '総合金額
        prms(13) = Helper.CreateHasSettedParameter("@TenkenKingaku", entity.TenkenKingaku)              '点検合計金額
        prms(14) = Helper.CreateHasSettedParameter("@KikiGenka", entity.KikiGenka)                      '機器原価
        prms(15) = Helper.CreateHasSettedParameter("@SogoGenka", entity.SogoGenka)                      '総合原価
        prms(16) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)                '原価金額
        prms(17) = Helper.CreateHasSettedParameter("@Hani1Kaishi", entity.Hani1Kaishi)                  '範囲1開始
        prms(18) = Helper.CreateHasSettedParameter("@Hani1Syuryo", entity.Hani1Syuryo)                  '範囲1終了
        prms(19) = Helper.CreateHasSettedParameter("@Kiki1Bugakari", entity.Kiki1Bugakari)              '機器単価歩掛
        prms(20) = Helper.CreateHasSettedParameter("@Kiki1Tanka", entity.Kiki1Tanka)                    '機器単価単価
        prms(21) = Helper.CreateHasSettedParameter("@Sogo1Bugakari", entity.Sogo1Bugakari)              '総合単価歩掛
        prms(22) = Helper.CreateHasSettedParameter("@Sogo1Tanka", entity.Sogo1Tanka)                    '総合単価単価
        prms(23) = Helper.CreateHasSettedParameter("@Hani2Kaishi", entity.Hani2Kaishi)                  '範囲2開始
        prms(24) = Helper.CreateHasSettedParameter("@Hani2Syuryo", entity.Hani2Syuryo)                  '範囲2終了
        prms(25) = Helper.CreateHasSettedParameter("@Kiki2Bugakari", entity.Kiki2Bugakari)              '機器単価歩掛
        prms(26) = Helper.CreateHasSettedParameter("@Kiki2Tanka", entity.Kiki2Tanka)                    '機器単価単価
        prms(27) = Helper.CreateHasSettedParameter("@Sogo2Bugakari", entity.Sogo2Bugakari)              '総合単価歩掛
        prms(28) = Helper.CreateHasSettedParameter("@Sogo2Tanka", entity.Sogo2Tanka)                    '総合単価単価
        prms(29) = Helper.CreateHasSettedParameter("@Hani3Kaishi", entity.Hani3Kaishi)                  '範囲3開始
        prms(30) = Helper.CreateHasSettedParameter("@Hani3Syuryo", entity.Hani3Syuryo)                  '範囲3終了
        prms(31) = Helper.CreateHasSettedParameter("@Kiki3Bugakari", entity.Kiki3Bugakari)              '機器単価歩掛
        prms(32) = Helper.CreateHasSettedParameter("@Kiki3Tanka", entity.Kiki3Tanka)                    '機器単価単価
        prms(33) = Helper.CreateHasSettedParameter("@Sogo3Bugakari", entity.Sogo3Bugakari)              '総合単価歩掛
        prms(34) = Helper.CreateHasSettedParameter("@Sogo3Tanka", entity.Sogo3Tanka)                    '総合単価単価
        prms(35) = Helper.CreateHasSettedParameter("@Hani4Kaishi", entity.Hani4Kaishi)                  '範囲4開始
        prms(36) = Helper.CreateHasSettedParameter("@Hani4Syuryo", entity.Hani4Syuryo)                  '範囲4終了
        prms(37) = Helper.CreateHasSettedParameter("@Kiki4Bugakari", entity.Kiki4Bugakari)              '機器単価歩掛
        prms(38) = Helper.CreateHasSettedParameter("@Kiki4Tanka", entity.Kiki4Tanka)                    '機器単価単価
        prms(39) = Helper.CreateHasSettedParameter("@Sogo4Bugakari", entity.Sogo4Bugakari)              '総合単価歩掛
        prms(40) = Helper.CreateHasSettedParameter("@Sogo4Tanka", entity.Sogo4Tanka)                    '総合単価単価
        prms(41) = Helper.CreateHasSettedParameter("@Hani5Kaishi", entity.Hani5Kaishi)                  '範囲5開始
        prms(42) = Helper.CreateHasSettedParameter("@Hani5Syuryo", entity.Hani5Syuryo)                  '範囲5終了
        prms(43) = Helper.CreateHasSettedParameter("@Kiki5Bugakari", entity.Kiki5Bugakari)              '機器単価歩掛
        prms(44) = Helper.CreateHasSettedParameter("@Kiki5Tanka", entity.Kiki5Tanka)                    '機器単価単価
        prms(45) = Helper.CreateHasSettedParameter("@Sogo5Bugakari", entity.Sogo5Bugakari)              '総合単価歩掛
        prms(46) = Helper.CreateHasSettedParameter("@Sogo5Tanka", entity.Sogo5Tanka)                    '総合単価単価
        '登録日
        If entity.TorokuBi = CDate(Date.MinValue) Then
            prms(47) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prms(47) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        '更新日
        If entity.KoshinBi = CDate(Date.MinValue) Then
            prms(48) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prms(48) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prms(49) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                    '登録ユーザー
        prms(50) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                    '更新ユーザー
        prms(51) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                            '削除フラグ
        ' OldIchi must hold the row's 行番号 as stored before the edit. When it equals GyoNo, the row
        ' is updated in place; when no row has that 行番号, nothing changes and the result is 0.
        prms(52) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)                          '変更前の行番号

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL(), _
                                      prms)
    End Function

    ''' <summary>見積明細データ更新用SQL生成処理</summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>更新用のSQLを生成</remarks>
    Private Function CreateUpdateSQL() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' 見積番号 and 工事行位置 are not in the SET list, so this statement never moves a row to
            ' another estimate or block; Insert2 and CopyData produce copies with new keys.
            .Append("UPDATE 点検見積明細データ        " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' 行番号 takes @GyoNo while the WHERE clause finds the row by @OldIchi, so one call can
            ' both renumber and edit a line. Example: OldIchi = 5 and GyoNo = 3 turns the row
            ' stored as 5 into row 3 carrying the new values.
            .Append(" 行番号 = @GyoNo,   " & vbCrLf)
            .Append(" 計算式 = @Keisanshiki,   " & vbCrLf)
            .Append(" 品目名称 = @HinmokuName,   " & vbCrLf)
            .Append(" 規格名称 = @KikakuName,   " & vbCrLf)
            .Append(" 計算数量 = @KeisanSu,   " & vbCrLf)
            .Append(" 数量 = @Suryo,   " & vbCrLf)
            .Append(" 単位名称 = @TaniName,   " & vbCrLf)
            .Append(" 機器点検単価 = @KikiTanka,   " & vbCrLf)
            .Append(" 機器点検金額 = @KikiKingaku,   " & vbCrLf)
            .Append(" 総合点検単価 = @SogoTanka,   " & vbCrLf)
            .Append(" 総合点検金額 = @SogoKingaku,   " & vbCrLf)
            .Append(" 点検合計金額 = @TenkenKingaku,   " & vbCrLf)
            .Append(" 機器点検原価 = @KikiGenka,   " & vbCrLf)
            .Append(" 総合点検原価 = @SogoGenka,   " & vbCrLf)
            .Append(" 原価合計金額 = @GenkaKingaku,   " & vbCrLf)
            .Append(" 範囲1開始 = @Hani1Kaishi,   " & vbCrLf)
            .Append(" 範囲1終了 = @Hani1Syuryo,   " & vbCrLf)
            .Append(" 機器点検1歩掛 = @Kiki1Bugakari,   " & vbCrLf)
            .Append(" 機器点検1単価 = @Kiki1Tanka,   " & vbCrLf)
            .Append(" 総合点検1歩掛 = @Sogo1Bugakari,   " & vbCrLf)
            .Append(" 総合点検1単価 = @Sogo1Tanka,   " & vbCrLf)
            .Append(" 範囲2開始 = @Hani2Kaishi,   " & vbCrLf)
            .Append(" 範囲2終了 = @Hani2Syuryo,   " & vbCrLf)
            .Append(" 機器点検2歩掛 = @Kiki2Bugakari,   " & vbCrLf)
            .Append(" 機器点検2単価 = @Kiki2Tanka,   " & vbCrLf)
            .Append(" 総合点検2歩掛 = @Sogo2Bugakari,   " & vbCrLf)
            .Append(" 総合点検2単価 = @Sogo2Tanka,   " & vbCrLf)
            .Append(" 範囲3開始 = @Hani3Kaishi,   " & vbCrLf)
            .Append(" 範囲3終了 = @Hani3Syuryo,   " & vbCrLf)
            .Append(" 機器点検3歩掛 = @Kiki3Bugakari,   " & vbCrLf)
            .Append(" 機器点検3単価 = @Kiki3Tanka,   " & vbCrLf)
            .Append(" 総合点検3歩掛 = @Sogo3Bugakari,   " & vbCrLf)
            .Append(" 総合点検3単価 = @Sogo3Tanka,   " & vbCrLf)
            .Append(" 範囲4開始 = @Hani4Kaishi,   " & vbCrLf)
            .Append(" 範囲4終了 = @Hani4Syuryo,   " & vbCrLf)
            .Append(" 機器点検4歩掛 = @Kiki4Bugakari,   " & vbCrLf)
            .Append(" 機器点検4単価 = @Kiki4Tanka,   " & vbCrLf)
            .Append(" 総合点検4歩掛 = @Sogo4Bugakari,   " & vbCrLf)
            .Append(" 総合点検4単価 = @Sogo4Tanka,   " & vbCrLf)
            .Append(" 範囲5開始 = @Hani5Kaishi,   " & vbCrLf)
            .Append(" 範囲5終了 = @Hani5Syuryo,   " & vbCrLf)
            .Append(" 機器点検5歩掛 = @Kiki5Bugakari,   " & vbCrLf)
            .Append(" 機器点検5単価 = @Kiki5Tanka,   " & vbCrLf)
            .Append(" 総合点検5歩掛 = @Sogo5Bugakari,   " & vbCrLf)
            .Append(" 総合点検5単価 = @Sogo5Tanka,   " & vbCrLf)
            .Append(" 登録日   = @TorokuBi, " & vbCrLf)
            .Append(" 更新日   = @KoshinBi, " & vbCrLf)
            .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)
            .Append(" 更新ユーザ   = @KoshinUser, " & vbCrLf)
            .Append(" 削除フラグ   = @DelFlg " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "見積番号            = @MitsumoriNo      " & vbCrLf)
            .Append("AND  " & vbCrLf)
            .Append(vbTab & "工事行位置          = @KojiGyo          " & vbCrLf)
            .Append("AND  " & vbCrLf)
            .Append(vbTab & "行番号              = @OldIchi          " & vbCrLf)

        End With

        Return retSQL.ToString

    End Function

    ''' <summary>点検見積明細データ更新処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <param name="intAddValue">増減値</param>
    ''' <param name="strGyoNoS">挿入開始行番号</param>
    ''' <param name="strGyoNoE">挿入終了行番号</param>
    ''' <returns>更新件数</returns>
    Public Function Update3(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

        ' Shifts a range of 行番号 within one 見積番号 and 工事行位置 block by intAddValue inside its own
        ' transaction; CreateUpdateSQL3 shows how empty bounds widen the range.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update3(tran, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>点検見積明細データ更新処理</summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新件数</returns>
    Public Function Update3(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

        ' The bounds are bound even when empty; in that case CreateUpdateSQL3 leaves their
        ' conditions out, and the statement does not reference them.
        Dim prms(4) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)                    '見積番号
        prms(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)                            '工事行位置
        prms(2) = Helper.CreateHasSettedParameter("AddValue", intAddValue)                            '増減値
        prms(3) = Helper.CreateHasSettedParameter("GyoNoS", strGyoNoS)                              '開始行番号
        prms(4) = Helper.CreateHasSettedParameter("GyoNoE", strGyoNoE)                              '終了行番号

        ' The bound strings are also handed to the builder, because the builder uses them to
        ' decide which range conditions to include.
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL3(strGyoNoS, strGyoNoE), _
                                      prms)

    End Function
    ''' <summary>
    ''' 点検見積明細データ更新用SQL生成処理
    ''' </summary>
    ''' <param name="strGyoNoS">開始行番号</param>
    ''' <param name="strGyoNoE">終了行番号</param>
    ''' <returns>SQL文字列</returns>
    Private Function CreateUpdateSQL3(ByVal strGyoNoS As String, ByVal strGyoNoE As String) As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("UPDATE 点検見積明細データ           " & vbCrLf)
            .Append("SET     " & vbCrLf)
            ' Adds @AddValue to the current 行番号, so a negative value shifts rows down toward 1.
            ' Example: rows 3, 4 and 5 with AddValue = 1 and GyoNoS = 3 become 4, 5 and 6, leaving
            ' number 3 free.
            .Append(vbTab & "行番号    = 行番号 + @AddValue  " & vbCrLf)
            .Append("WHERE                              " & vbCrLf)
            .Append(vbTab & "見積番号    = @MitsumoriNo     " & vbCrLf)
            .Append("AND                            " & vbCrLf)
            .Append(vbTab & "工事行位置  = @KojiGyo       " & vbCrLf)

            ' An empty start bound means no lower limit, and an empty end bound means no upper
            ' limit. With both empty, every row in the 見積番号 and 工事行位置 block is shifted. A Nothing
            ' string counts as empty here too.
            If strGyoNoS <> "" Then
                .Append("AND                            " & vbCrLf)
                .Append(vbTab & "行番号  >= @GyoNoS  " & vbCrLf)
            End If

            ' Both bounds, when given, are inclusive. Example: GyoNoS = 2, GyoNoE = 4 and AddValue
            ' = -1 turn 2, 3 and 4 into 1, 2 and 3, while rows numbered outside that range keep
            ' their numbers.
            If strGyoNoE <> "" Then
                .Append("AND                       " & vbCrLf)
                .Append(vbTab & "行番号  <= @GyoNoE  " & vbCrLf)
            End If


        End With

        Return retSQL.ToString

    End Function

    ''' <summary>点検見積明細データ更新処理</summary>
    ''' <param name="entity">entityTenkenMitsumoriMeisai</param>
    ''' <returns>更新件数</returns>
    Public Function Update3(ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Despite its name, this overload with an entity argument runs Update4, not the
        ' string-based Update3: inside its own transaction it renumbers the row stored as OldIchi
        ' to GyoNo.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update4(tran, entity)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>点検見積明細データ更新処理</summary>
    ''' <param name="tran">IDbTransaction</param>
    ''' <param name="entity">entityTenkenMitsumoriMeisai</param>
    ''' <returns>更新件数</returns>
    Public Function Update4(ByVal tran As IDbTransaction, ByVal entity As entityTenkenMitsumoriMeisai) As Integer

        ' Only the four key values are bound and every other entity property is ignored, so 行番号 is
        ' the only column this changes.
        Dim prms(3) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)                    '見積番号
        prms(1) = Helper.CreateHasSettedParameter("KojiGyo", entity.KojiGyo)                            '工事行位置
        prms(2) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)                          '行番号
        prms(3) = Helper.CreateHasSettedParameter("OldIchi", entity.OldIchi)


        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL4(), _
                                      prms)

    End Function

    ''' <summary>
    ''' 点検見積明細データ更新用SQL生成処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateUpdateSQL4() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("UPDATE 点検見積明細データ           " & vbCrLf)
            .Append("SET     " & vbCrLf)
            .Append(vbTab & "行番号      = @GyoNo  " & vbCrLf)
            .Append("WHERE                              " & vbCrLf)
            .Append(vbTab & "見積番号    = @MitsumoriNo     " & vbCrLf)
            .Append("AND                            " & vbCrLf)
            .Append(vbTab & "工事行位置  = @KojiGyo  " & vbCrLf)
            .Append("AND                       " & vbCrLf)
            ' When no row in the block has 行番号 equal to @OldIchi, the update affects 0 rows.
            .Append(vbTab & "行番号      = @OldIchi  " & vbCrLf)
        End With

        Return retSQL.ToString

    End Function
    ''' <summary>
    ''' 点検見積明細データ更新処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新件数</returns>
    Public Function Update5(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        ' Wraps Update5(tran, ...) in its own connection and ReadCommitted transaction, using the
        ' same pattern as Insert(entity).
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update5(tran, strMitsumoriNo, strKojiGyo)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 点検見積明細データ更新処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新件数</returns>
    Public Function Update5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        Dim prms(1) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)                    '見積番号
        prms(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)                            '工事行位置

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL5(), _
                                      prms)

    End Function

    ''' <summary>
    ''' 点検見積明細データ更新用SQL生成処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateUpdateSQL5() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("UPDATE 点検見積明細データ           " & vbCrLf)
            .Append("SET     " & vbCrLf)
            ' In SQL Server, ROUND with a nonzero third argument truncates instead of rounding, so
            ' every 行番号 in the block loses its fractional part. Example: 2.0, 2.5 and 3.7 become
            ' 2, 2 and 3.
            .Append(vbTab & "行番号      = ROUND(行番号,0,1)   " & vbCrLf)
            .Append("WHERE                              " & vbCrLf)
            .Append(vbTab & "見積番号    = @MitsumoriNo     " & vbCrLf)
            .Append("AND                            " & vbCrLf)
            .Append(vbTab & "工事行位置  = @KojiGyo       " & vbCrLf)

        End With

        Return retSQL.ToString

    End Function
    ''' <summary>
    ''' 点検見積明細データ更新処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新件数</returns>
    Public Function Update6(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        ' Wraps Update6(tran, ...) in its own connection and ReadCommitted transaction, using the
        ' same pattern as Insert(entity).
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update6(tran, strMitsumoriNo, strKojiGyo)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 点検見積明細データ更新処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新件数</returns>
    Public Function Update6(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        Dim prms(1) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)                    '見積番号
        prms(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)                            '工事行位置

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL6(), _
                                      prms)

    End Function

    ''' <summary>
    ''' 点検見積明細データ更新用SQL生成処理
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>行番号を振り直すSQLを生成</remarks>
    Private Function CreateUpdateSQL6() As String
        Dim retSQL As New StringBuilder

        With retSQL
            .Append("UPDATE 点検見積明細データ   " & vbCrLf)
            ' Renumbers the 行番号 of one 見積番号 and 工事行位置 block as 1, 2, 3 and so on, keeping their
            ' existing order. The derived table 更新用 numbers the rows with ROW_NUMBER ordered by
            ' 行番号, and the UPDATE joins back on the old 行番号. Example: 1, 1.5, 2 and 5 become 1, 2,
            ' 3 and 4.
            .Append("SET    行番号 = 新行番号   " & vbCrLf)
            .Append("FROM   点検見積明細データ,   " & vbCrLf)
            .Append(" ( SELECT    " & vbCrLf)
            ' ROW_NUMBER starts at 1 and counts only the rows passed by the inner WHERE, so rows
            ' in other blocks do not affect the numbering.
            .Append("      ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
            .Append("      FROM 点検見積明細データ   " & vbCrLf)
            .Append("      WHERE  見積番号 =  @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)
            .Append(" ) AS 更新用   " & vbCrLf)
            ' The outer filter repeats 見積番号 and 工事行位置; without it, rows in other blocks that share
            ' a 行番号 would also match the join and be overwritten. The unqualified names resolve to
            ' the table because 更新用 exposes only 新行番号 and 行番号.
            .Append("WHERE 点検見積明細データ.行番号 = 更新用.行番号 AND   " & vbCrLf)
            .Append("   見積番号 = @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)
        End With


        Return retSQL.ToString

    End Function


    ''' <summary>点検見積明細登録処理</summary>
    ''' <param name="strOldMitsumoriNo">見積番号</param>
    ''' <param name="strNewMitsumoriNo">新見積番号</param>
    ''' <param name="strOldKojiGyo">工事行位置</param>
    ''' <param name="strNewKojiGyo">新工事行位置</param>
    ''' <returns>登録件数</returns>
    Public Function Insert2(ByVal strOldMitsumoriNo As String, ByVal strNewMitsumoriNo As String, ByVal strOldKojiGyo As String, ByVal strNewKojiGyo As String) As Integer

        ' Copies every row of one 見積番号 and 工事行位置 block to a new 見積番号 and 工事行位置 inside its own
        ' transaction; CreateInsertSQL2 holds the copy statement.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Insert2(tran, strOldMitsumoriNo, strNewMitsumoriNo, strOldKojiGyo, strNewKojiGyo)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return ret

    End Function

    ''' <summary>点検見積明細登録処理</summary>
    ''' <param name="tran">IDbTransaction</param>
    ''' <param name="strOldMitsumoriNo">旧見積番号</param>
    ''' <param name="strNewMitsumoriNo">新見積番号</param>
    Public Function Insert2(ByVal tran As IDbTransaction, ByVal strOldMitsumoriNo As String, ByVal strNewMitsumoriNo As String, ByVal strOldKojiGyo As String, ByVal strNewKojiGyo As String) As Integer

        ' Source and target are four separate parameters, so a block can be copied to a new 工事行位置
        ' within the same estimate or into another estimate.
        Dim prms(3) As IDataParameter
        prms(0) = Helper.CreateHasSettedParameter("@OldMitsumoriNo", strOldMitsumoriNo)            '旧見積番号
        prms(1) = Helper.CreateHasSettedParameter("@NewMitsumoriNo", strNewMitsumoriNo)            '新見積番号
        prms(2) = Helper.CreateHasSettedParameter("@OldKojiGyo", strOldKojiGyo)                    '旧工事行位置
        prms(3) = Helper.CreateHasSettedParameter("@NewKojiGyo", strNewKojiGyo)                    '新工事行位置

        ' Returns the number of rows inserted, which is zero when the source block is empty.
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateInsertSQL2(), _
                                      prms)

    End Function


    ''' <summary>
    ''' 点検見積明細データ登録用SQL生成
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateInsertSQL2() As String
        Dim retSQL As New StringBuilder

        With retSQL
            ' The INSERT ... SELECT has no column list, so each select item fills the table column
            ' at the same position. Keep this list aligned with the table definition whenever
            ' either one changes.
            .Append("INSERT INTO 点検見積明細データ   " & vbCrLf)
            ' Only the first two select items come from parameters. Every item after them,
            ' including 登録日, 更新日, 登録ユーザ, 更新ユーザ and 削除フラグ, is copied unchanged from the source
            ' rows.
            .Append("SELECT    " & vbCrLf)
            .Append(" @NewMitsumoriNo,  " & vbCrLf)
            .Append(" @NewKojiGyo,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            .Append(" 計算式,  " & vbCrLf)
            .Append(" 品目名称,  " & vbCrLf)
            .Append(" 規格名称,  " & vbCrLf)
            .Append(" 計算数量,  " & vbCrLf)
            .Append(" 数量,  " & vbCrLf)
            .Append(" 単位名称,  " & vbCrLf)
            .Append(" 機器点検単価,  " & vbCrLf)
            .Append(" 機器点検金額,  " & vbCrLf)
            .Append(" 総合点検単価,  " & vbCrLf)
            .Append(" 総合点検金額,  " & vbCrLf)
            .Append(" 点検合計金額,  " & vbCrLf)
            .Append(" 機器点検原価,  " & vbCrLf)
            .Append(" 総合点検原価,  " & vbCrLf)
            .Append(" 原価合計金額,  " & vbCrLf)
            .Append(" 範囲1開始,  " & vbCrLf)
            .Append(" 範囲1終了,  " & vbCrLf)
            .Append(" 機器点検1歩掛,  " & vbCrLf)
            .Append(" 機器点検1単価,  " & vbCrLf)
            .Append(" 総合点検1歩掛,  " & vbCrLf)
            .Append(" 総合点検1単価,  " & vbCrLf)
            .Append(" 範囲2開始,  " & vbCrLf)
            .Append(" 範囲2終了,  " & vbCrLf)
            .Append(" 機器点検2歩掛,  " & vbCrLf)
            .Append(" 機器点検2単価,  " & vbCrLf)
            .Append(" 総合点検2歩掛,  " & vbCrLf)
            .Append(" 総合点検2単価,  " & vbCrLf)
            .Append(" 範囲3開始,  " & vbCrLf)
            .Append(" 範囲3終了,  " & vbCrLf)
            .Append(" 機器点検3歩掛,  " & vbCrLf)
            .Append(" 機器点検3単価,  " & vbCrLf)
            .Append(" 総合点検3歩掛,  " & vbCrLf)
            .Append(" 総合点検3単価,  " & vbCrLf)
            .Append(" 範囲4開始,  " & vbCrLf)
            .Append(" 範囲4終了,  " & vbCrLf)
            .Append(" 機器点検4歩掛,  " & vbCrLf)
            .Append(" 機器点検4単価,  " & vbCrLf)
            .Append(" 総合点検4歩掛,  " & vbCrLf)
            .Append(" 総合点検4単価,  " & vbCrLf)
            .Append(" 範囲5開始,  " & vbCrLf)
            .Append(" 範囲5終了,  " & vbCrLf)
            .Append(" 機器点検5歩掛,  " & vbCrLf)
            .Append(" 機器点検5単価,  " & vbCrLf)
            .Append(" 総合点検5歩掛,  " & vbCrLf)
            .Append(" 総合点検5単価,  " & vbCrLf)
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            .Append(" 削除フラグ  " & vbCrLf)
            .Append("FROM 点検見積明細データ   " & vbCrLf)
            ' The source rows are found by the old 見積番号 and the old 工事行位置, and they are left in
            ' place.
            .Append("WHERE 見積番号   = @OldMitsumoriNo AND " & vbCrLf)
            .Append("      工事行位置 = @OldKojiGyo   " & vbCrLf)

        End With

        Return retSQL.ToString

    End Function


    '''<summary>
    ''' 見積明細データコピー
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="strSMitsumoriNo">コピー元見積番号</param>
    ''' <param name="strDMitsumoriNo">コピー見積番号</param>
    ''' <param name="strMachine">マシーン名</param>
    ''' <returns>コピー件数</returns>
    Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String
    ) As Integer

        ' Binds the source and destination 見積番号. Because the caller supplies the transaction, the
        ' copy commits or rolls back together with the caller's other work.
        Dim prms(2) As IDataParameter

        prms(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
        prms(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
        prms(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)


        ' Returns the number of rows inserted, which equals the number of rows stored under the
        ' source 見積番号.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), prms)


    End Function

    ''' <summary>
    ''' 見積明細データコピー
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function CreateCopySQL() As String

        Dim retSQL As New StringBuilder

        With retSQL

            ' Copies every row of @SMitsumoriNo, across all 工事行位置, to @DMitsumoriNo. As in
            ' CreateInsertSQL2, the INSERT has no column list, so the select items fill table
            ' columns by position.
            .Append("INSERT INTO 点検見積明細データ " & vbCrLf)
            .Append(" SELECT              " & vbCrLf)
            ' Only 見積番号 is replaced; each row keeps its 工事行位置 and 行番号 values from the source row.
            .Append(vbTab & "@DMitsumoriNo AS 見積番号,    " & vbCrLf)
            .Append(" 工事行位置,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            .Append(" 計算式,  " & vbCrLf)
            .Append(" 品目名称,  " & vbCrLf)
            .Append(" 規格名称,  " & vbCrLf)
            .Append(" 計算数量,  " & vbCrLf)
            .Append(" 数量,  " & vbCrLf)
            .Append(" 単位名称,  " & vbCrLf)
            .Append(" 機器点検単価,  " & vbCrLf)
            .Append(" 機器点検金額,  " & vbCrLf)
            .Append(" 総合点検単価,  " & vbCrLf)
            .Append(" 総合点検金額,  " & vbCrLf)
            .Append(" 点検合計金額,  " & vbCrLf)
            .Append(" 機器点検原価,  " & vbCrLf)
            .Append(" 総合点検原価,  " & vbCrLf)
            .Append(" 原価合計金額,  " & vbCrLf)
            .Append(" 範囲1開始,  " & vbCrLf)
            .Append(" 範囲1終了,  " & vbCrLf)
            .Append(" 機器点検1歩掛,  " & vbCrLf)
            .Append(" 機器点検1単価,  " & vbCrLf)
            .Append(" 総合点検1歩掛,  " & vbCrLf)
            .Append(" 総合点検1単価,  " & vbCrLf)
            .Append(" 範囲2開始,  " & vbCrLf)
            .Append(" 範囲2終了,  " & vbCrLf)
            .Append(" 機器点検2歩掛,  " & vbCrLf)
            .Append(" 機器点検2単価,  " & vbCrLf)
            .Append(" 総合点検2歩掛,  " & vbCrLf)
            .Append(" 総合点検2単価,  " & vbCrLf)
            .Append(" 範囲3開始,  " & vbCrLf)
            .Append(" 範囲3終了,  " & vbCrLf)
            .Append(" 機器点検3歩掛,  " & vbCrLf)
            .Append(" 機器点検3単価,  " & vbCrLf)
            .Append(" 総合点検3歩掛,  " & vbCrLf)
            .Append(" 総合点検3単価,  " & vbCrLf)
            .Append(" 範囲4開始,  " & vbCrLf)
            .Append(" 範囲4終了,  " & vbCrLf)
            .Append(" 機器点検4歩掛,  " & vbCrLf)
            .Append(" 機器点検4単価,  " & vbCrLf)
            .Append(" 総合点検4歩掛,  " & vbCrLf)
            .Append(" 総合点検4単価,  " & vbCrLf)
            .Append(" 範囲5開始,  " & vbCrLf)
            .Append(" 範囲5終了,  " & vbCrLf)
            .Append(" 機器点検5歩掛,  " & vbCrLf)
            .Append(" 機器点検5単価,  " & vbCrLf)
            .Append(" 総合点検5歩掛,  " & vbCrLf)
            .Append(" 総合点検5単価,  " & vbCrLf)
            ' Both dates are set to the server's current time by GETDATE(). 登録ユーザ, 更新ユーザ and 削除フラグ
            ' are copied from the source, so rows flagged in the source stay flagged in the copy.
            .Append(" GETDATE() 登録日,  " & vbCrLf)
            .Append(" GETDATE() 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            .Append(" 削除フラグ  " & vbCrLf)
            ' The alias 見積表紙データ names the source table only within this query; the selected
            ' columns are those of 点検見積明細データ.
            .Append("  FROM   点検見積明細データ AS 見積表紙データ " & vbCrLf)
            ' Running the copy twice for the same pair inserts the source rows twice, unless the
            ' table itself rejects the duplicates.
            .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)

        End With

        Return retSQL.ToString

    End Function

End Class
End Namespace
