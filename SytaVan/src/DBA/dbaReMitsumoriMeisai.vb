Imports MelleRa.DBA
Imports MelleRa
Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity
Imports EvmeFen.Converter

Namespace DBA
    ''' <summary>
    ''' Data access for the Re見積明細データ table. Methods that take an IDbTransaction run inside the
    ''' caller's transaction and never commit. The overloads without one open their own connection,
    ''' call the transactional overload under ReadCommitted, and then commit, or roll back and
    ''' rethrow.
    ''' </summary>
    Public Class dbaReMitsumoriMeisai
        Inherits DataAccessBase

#Region "List用データ取得"

        ''' <summary>
        ''' Returns the rows of Re見積明細データ that match whichever of the three filters are non-empty,
        ''' sorted by estimate, section and row number. The query text comes from CreateListDataSQL,
        ''' which receives the same three strings that are bound as parameters. Which placeholders
        ''' appear in the statement therefore depends on which strings are non-empty. No transaction
        ''' is used here. The connection is requested with the same arguments as the
        ''' transaction-owning overloads further down.
        ''' </summary>
        Public Function SelectListData(ByVal strMitsumoriNo As String, ByVal strGyoNo As String, ByVal strGyoichi As String) As DataTable

            Dim ds As DataSet
            ' params(2) declares indexes 0 to 2, which gives three slots, one for each filter. A
            ' new filter needs a larger array as well as a new clause in CreateListDataSQL.
            Dim params(2) As IDataParameter

            ' All three parameters are supplied every time, but the SQL refers only to those whose
            ' filter value is non-empty.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            ' The filter values reach the database only through these parameters and never through
            ' the SQL text. Quotes or other characters in a key therefore cannot change the
            ' statement.
            params(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' The connection object goes straight into ExecuteDataset. This method never opens,
            ' closes or disposes it. Whatever happens to the connection after the query is left to
            ' Helper.
            ds = Helper.ExecuteDataset( _
                           Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                           CommandType.Text, _
                           CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                           params)

            ' When no row matches, the result is Nothing rather than an empty table, so callers
            ' must test for Nothing before reading rows.
            If IsNothing(ds) = False Then
                ' Only the first table of the dataset is examined, because the statement holds a
                ' single SELECT.
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        Return ds.Tables(0)
                    End If
                End If
            End If

            ' This line is reached only when the dataset or its first table is Nothing. An empty
            ' result and a missing result both end in Nothing, so the caller cannot tell them
            ' apart from the return value.
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds the SELECT text shared by SelectListData and SelectUserData. The filter values
        ''' never enter the text. Only whether each one is empty decides which placeholders appear,
        ''' so the text takes one of eight shapes, one for each combination of the three filters
        ''' being present or absent.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, ByVal strGyoNo As String, ByVal strGyoichi As String) As String

            Dim sql As New StringBuilder
            With sql
                ' Each piece ends with vbCrLf, so every clause starts on its own line. A keyword
                ' therefore never runs into the end of the text before it when a fragment is added
                ' or moved.
                .Append("Select " & vbCrLf)
                ' The asterisk returns every column of the table. ConvertDataSetToEntity depends
                ' on this because it reads each column by name. Narrowing this list would make its
                ' lookups throw for any column left out.
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	Re見積明細データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This condition gives every optional filter below a clause to follow, so each one
                ' can begin with "And". It also leaves out rows whose estimate number is empty or
                ' NULL.
                .Append("	見積番号 <> '' " & vbCrLf)
                ' An empty string means "no filter" for each of the three keys. With all three
                ' empty, every row with an estimate number is listed.
                If Not strMitsumoriNo = "" Then
                    ' Example: strMitsumoriNo "E1", strGyoNo "" and strGyoichi "2" give WHERE 見積番号
                    ' <> '' And 見積番号 = @MitsumoriNo And 工事行位置 = @Gyoichi. @GyoNo is still bound in
                    ' that case, but the statement never refers to it.
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                ' The row number is compared as a single value. A list or range of row numbers
                ' cannot be expressed through this filter.
                If Not strGyoNo = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	行番号 = @GyoNo " & vbCrLf)
                End If
                ' Section filtering uses the parameter name @Gyoichi. The same value is called
                ' @KojiGyo in Insert and Update, and each statement refers only to the name it
                ' binds.
                If Not strGyoichi = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	工事行位置 = @Gyoichi " & vbCrLf)
                End If

                ' This order also decides which row SelectUserData returns when several rows
                ' match.
                .Append("Order By " & vbCrLf)
                ' Section comes before row number in the sort, so all rows of one section within
                ' an estimate come out together in row order. Example: (section 1, row 2),
                ' (section 0, row 5) and (section 1, row 1) come back as (0, 5), (1, 1), (1, 2).
                .Append("	見積番号,工事行位置,行番号  " & vbCrLf)
            End With

            Return sql.ToString
        End Function
#End Region

#Region "単体用データ取得（見積明細）"

        ''' <summary>
        ''' Loads one line item into an entity. It reuses the list query, so keys left empty can
        ''' match many rows. In that case the first row in estimate, section and row-number order is
        ''' returned. The result is Nothing when no row matches.
        ''' </summary>
        Public Function SelectUserData(ByVal strMitsumoriNo As String, ByVal strGyoNo As String, ByVal strGyoichi As String) As entityMitsumoriMeisai

            Dim ds As DataSet
            Dim params(2) As IDataParameter

            ' Parameters and SQL are built exactly as in SelectListData. For the same three keys,
            ' both methods match the same rows in the same order, and this one keeps only the
            ' first.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            params(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ds = Helper.ExecuteDataset( _
                           Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                           CommandType.Text, _
                           CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                           params)

            ' As in SelectListData, Nothing is returned both when the dataset is missing and when
            ' no row matches. Callers must check for Nothing before using the entity.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        ' Only a table with at least one row reaches the conversion, so row 0
                        ' always exists there.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            ' This line is reached only when the dataset or its first table is Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Maps the first row of dt into a new entity by column name. Every column read here must
        ''' be present in the result set, or the lookup throws.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriMeisai

            ' A new entity is created on each call. Properties this method does not assign, such
            ' as OldIchi, keep whatever value the entity class gives them when it is constructed.
            ' A caller preparing an Update must therefore set OldIchi itself.
            Dim entity As New entityMitsumoriMeisai
            With entity
                ' Only row 0 is read, and any further rows in the table are ignored.
                Dim dr As DataRow = dt.Rows(0)

                ' Quantities, rates, prices and amounts pass "0" as the second argument. Codes,
                ' names and other text columns pass "".
                .MitsumoriNo = ConvNullToString(dr("見積番号"), "")
                ' Row number and section are numeric keys, so a NULL becomes "0" rather than "".
                ' After conversion a NULL key and a stored 0 look the same to the caller.
                .GyoNo = ConvNullToString(dr("行番号"), "0")
                .KojiGyo = ConvNullToString(dr("工事行位置"), "0")
                ' Classification codes and their display names are read in pairs, with the code
                ' first. Each side of a pair falls back to "" independently, so a code may come
                ' through without its name or a name without its code.
                .MeisaiKubun = ConvNullToString(dr("明細区分"), "")
                .OyakoKubun = ConvNullToString(dr("親子区分"), "")
                .CyubunruiCode = ConvNullToString(dr("中分類コード"), "")
                .CyubunruiName = ConvNullToString(dr("中分類名称"), "")
                .DaibunruiCode = ConvNullToString(dr("大分類コード"), "")
                .DaibunruiName = ConvNullToString(dr("大分類名称"), "")
                .FukugoTankaKubun = ConvNullToString(dr("複合単価区分"), "")
                .HinmeiCode = ConvNullToString(dr("品名コード"), "")
                .HinmokuName = ConvNullToString(dr("品目名称"), "")
                .KikakuCode = ConvNullToString(dr("規格コード"), "")
                .KikakuName = ConvNullToString(dr("規格名称"), "")
                .TaniName = ConvNullToString(dr("単位名称"), "")
                ' Every value is read into the entity as text, whatever the column's type in the
                ' table. Numeric columns fall back to "0" so that later numeric use of the text
                ' does not meet an empty string.
                .HiroiSu = ConvNullToString(dr("拾出数量"), "0")

                .GenkaSuHokyu = ConvNullToString(dr("原価数量補給率"), "0")
                ' The rounding digit and rounding method columns fall back to "" even though they
                ' sit among numeric columns. An empty string, not "0", is what marks a missing
                ' setting for them.
                .GenkaSuHasuKeta = ConvNullToString(dr("原価数量端数調整桁"), "")
                .GenkaSuCyosei = ConvNullToString(dr("原価数量端数調整方法"), "")
                .GenkaSu = ConvNullToString(dr("原価数量"), "0")
                .MitsumoriHokyu = ConvNullToString(dr("見積数量補給率"), "0")
                .MitsumoriSuHasuKeta = ConvNullToString(dr("見積数量端数調整桁"), "")
                .MitsumoriSuCyosei = ConvNullToString(dr("見積数量端数調整方法"), "")
                .MitsumoriSu = ConvNullToString(dr("見積数量"), "0")
                .KijyunTanka = ConvNullToString(dr("基準単価"), "0")
                .Teika = ConvNullToString(dr("定価"), "0")
                ' The cost block and the estimate block below follow the same shape: rate,
                ' rounding digit, rounding method, unit price and amount. A change to one block
                ' usually calls for the matching change in the other.
                .GenkaKake = ConvNullToString(dr("原価掛率"), "0")
                .GenkaHasuKeta = ConvNullToString(dr("原価端数調整桁"), "")
                .GenkaHasuCyosei = ConvNullToString(dr("原価端数調整方法"), "")
                .GenkaTanka = ConvNullToString(dr("原価単価"), "0")
                .GenkaKingaku = ConvNullToString(dr("原価金額"), "0")
                .MitsumoriKake = ConvNullToString(dr("見積掛率"), "0")
                .MitsumoriHasuKeta = ConvNullToString(dr("見積端数調整桁"), "")
                .MitsumoriHasuCyosei = ConvNullToString(dr("見積端数調整方法"), "")
                .MitsumoriTanka = ConvNullToString(dr("見積単価"), "0")
                .MitsumoriKingaku = ConvNullToString(dr("見積金額"), "0")

                ' The three labour slots repeat one pattern. Code and name fall back to "", and
                ' the 歩掛 value falls back to "0". A fourth slot would need a property on the
                ' entity and the same three lines here.
                .RoumuKubun1 = ConvNullToString(dr("労務区分1"), "")
                .RoumuKubun1Name = ConvNullToString(dr("労務区分名称1"), "")
                .Bugakari1 = ConvNullToString(dr("歩掛1"), "0")
                .RoumuKubun2 = ConvNullToString(dr("労務区分2"), "")
                .RoumuKubun2Name = ConvNullToString(dr("労務区分名称2"), "")
                .Bugakari2 = ConvNullToString(dr("歩掛2"), "0")
                .RoumuKubun3 = ConvNullToString(dr("労務区分3"), "")
                .RoumuKubun3Name = ConvNullToString(dr("労務区分名称3"), "")
                .Bugakari3 = ConvNullToString(dr("歩掛3"), "0")

                .Biko1 = ConvNullToString(dr("備考1"), "")
                .Biko2 = ConvNullToString(dr("備考2"), "")
                ' The two formula columns are kept as plain text and are not evaluated here.
                ' Whatever expression was stored comes back unchanged, or as "" when NULL.
                .GenkaKeisan = ConvNullToString(dr("原価計算式"), "")
                .MitsumoriKeisan = ConvNullToString(dr("見積計算式"), "")
                .InsatuMatomeKubun = ConvNullToString(dr("印刷まとめ区分"), "")
                .ShizaiKubun = ConvNullToString(dr("資材区分"), "")
                .SekouHouhouKubun = ConvNullToString(dr("施工方法区分"), "")
                .SekouHouhou = ConvNullToString(dr("施工方法"), "")
                .SekouBasyo = ConvNullToString(dr("施工場所"), "")

                ' The nine construction rates are read one by one. A tenth rate needs a property
                ' on the entity, a line here, a parameter in both Insert and Update, and matching
                ' entries in CreateInsertSQL, CreateUpdateSQL and CreateCopySQL.
                .SekouRitsu1 = ConvNullToString(dr("施工率1"), "0")
                .SekouRitsu2 = ConvNullToString(dr("施工率2"), "0")
                .SekouRitsu3 = ConvNullToString(dr("施工率3"), "0")
                .SekouRitsu4 = ConvNullToString(dr("施工率4"), "0")
                .SekouRitsu5 = ConvNullToString(dr("施工率5"), "0")
                .SekouRitsu6 = ConvNullToString(dr("施工率6"), "0")
                .SekouRitsu7 = ConvNullToString(dr("施工率7"), "0")
                .SekouRitsu8 = ConvNullToString(dr("施工率8"), "0")
                .SekouRitsu9 = ConvNullToString(dr("施工率9"), "0")

                .ZatsuzaiRitsu = ConvNullToString(dr("雑材率"), "0")
                .SonotaRitsu = ConvNullToString(dr("その他率"), "0")
                .FukugoTankaKeisan = ConvNullToString(dr("複合単価計算式"), "")
                .FukugoTankaKeisanName = ConvNullToString(dr("複合単価計算式名称"), "")
                ' The composite and main/sub unit prices fall back to "0", while their formula
                ' texts and formula names fall back to "".
                .FukugoGenkaTanka = ConvNullToString(dr("複合原価単価"), "0")
                .FukugoMitsumoriTanka = ConvNullToString(dr("複合見積単価"), "0")
                .SyufukuTankaKeisan = ConvNullToString(dr("主副単価計算式"), "")
                .SyufukuTankaKeisanName = ConvNullToString(dr("主副単価計算式名称"), "")

                .SyufukuGenkaTanka = ConvNullToString(dr("主副原価単価"), "0")
                .SyufukuMitsumoriTanka = ConvNullToString(dr("主副見積単価"), "0")

                ' The material master columns are read with the name first and the code second.
                ' Insert and Update bind them in the same sequence.
                .ShizaiMasterMeisyo = ConvNullToString(dr("資材マスタ名称"), "")
                .ShizaiMasterCode = ConvNullToString(dr("資材マスタコード"), "")
                .UniqueCode = ConvNullToString(dr("ユニークコード"), "")
                .KensetsuBukkaIchi = ConvNullToString(dr("建設物価単価設定位置"), "")
                .KensetsuBukkaCode = ConvNullToString(dr("建設物価コード"), "")
                ' Each of the two price sources has the same four columns: setting position, code,
                ' unit price and page. Only the unit price is numeric and falls back to "0". The
                ' page is text and falls back to "".
                .KensetsuBukkaTanka = ConvNullToString(dr("建設物価単価"), "0")
                .KensetsuBukkaPage = ConvNullToString(dr("建設物価ページ"), "")
                .SekisanShiryoIchi = ConvNullToString(dr("積算資料単価設定位置"), "")
                .SekisanShiryoCode = ConvNullToString(dr("積算資料コード"), "")
                .SekisanShiryoTanka = ConvNullToString(dr("積算資料単価"), "0")
                .SekisanShiryoPage = ConvNullToString(dr("積算資料ページ"), "")

                ' The names of the maker, order code, budget and order-number columns end in
                ' full-width digits (１, ２, ３), unlike 労務区分1 or 施工率1 above. Those exact characters
                ' must be kept whenever these names are copied into new SQL or new lookups.
                .Maker1 = ConvNullToString(dr("メーカー１"), "")
                .JyucyusakiCode1 = ConvNullToString(dr("受発注コード１"), "")
                .JikoYosan1 = ConvNullToString(dr("実行予算１"), "0")
                .HacyuCode1 = ConvNullToString(dr("発注コード１"), "")
                .Maker2 = ConvNullToString(dr("メーカー２"), "")
                .JyucyusakiCode2 = ConvNullToString(dr("受発注コード２"), "")
                .JikoYosan2 = ConvNullToString(dr("実行予算２"), "0")
                .HacyuCode2 = ConvNullToString(dr("発注コード２"), "")
                .Maker3 = ConvNullToString(dr("メーカー３"), "")
                .JyucyusakiCode3 = ConvNullToString(dr("受発注コード３"), "")
                .JikoYosan3 = ConvNullToString(dr("実行予算３"), "0")
                .HacyuCode3 = ConvNullToString(dr("発注コード３"), "")
                .KetsuteiHacyusaki = ConvNullToString(dr("決定発注先"), "")
                ' Only the two automatically generated unit prices fall back to "0". 決定発注先 and
                ' CINETコード around them are text and fall back to "".
                .JidouHacyuTanka1 = ConvNullToString(dr("自動発生単価１"), "0")
                .JidouHacyuTanka2 = ConvNullToString(dr("自動発生単価２"), "0")
                .CINetCode = ConvNullToString(dr("CINETコード"), "")

                .KeisanShiteiKubun = ConvNullToString(dr("計算指定区分"), "")
                ' 単価変更区分 is a classification column but falls back to "0", while the other 区分
                ' columns in this method fall back to "". Code that tests it should expect "0" for
                ' a NULL.
                .TankaHenkoKubun = ConvNullToString(dr("単価変更区分"), "0")

                ' The nominal diameter and specification are text. The three dimensions that
                ' follow are numeric.
                .HaikanKei = ConvNullToString(dr("配管呼び径"), "")
                .HaikanShiyo = ConvNullToString(dr("配管仕様"), "")
                .HaikanSunpo1 = ConvNullToString(dr("配管寸法1"), "0")
                .HaikanSunpo2 = ConvNullToString(dr("配管寸法2"), "0")
                .HaikanSunpo3 = ConvNullToString(dr("配管寸法3"), "0")

                '一本の長さ
                .IpponNagasa = ConvNullToString(dr("一本の長さ"), "0")

                ' A NULL date leaves the property as it was. Otherwise the date is converted to
                ' text in yyyy/MM/dd form, so the time of day is not kept.
                If Not IsDBNull(dr("登録日")) Then
                    ' CDate converts the stored value to a Date first, and ConvDateToString then
                    ' formats it. The third argument is DateTime.MinValue turned into text under
                    ' the current culture's date format.
                    .TorokuBi = ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If

                If Not IsDBNull(dr("更新日")) Then
                    ' The update date is handled the same way as the registration date. A NULL
                    ' leaves KoshinBi untouched, and any stored value is reduced to its yyyy/MM/dd
                    ' text.
                    .KoshinBi = ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If

                ' The user columns are plain text. A NULL user comes back as "".
                .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")

                ' A NULL flag counts as not deleted (0).
                If IsDBNull(dr("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    ' Only a value matching "False" maps to 0. "True" and any other value map to
                    ' 1, so an unrecognised value is treated as deleted.
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

            End With

            ' The entity is returned with whatever subset of properties the row supplied. Dates
            ' that were NULL are not cleared by this method.
            Return entity
        End Function

#End Region

#Region "登録系"

        ''' <summary>
        ''' Inserts one row in its own connection and transaction. On any error the transaction is
        ''' rolled back and the exception is rethrown. Otherwise the row count reported by the
        ''' insert is returned.
        ''' </summary>
        Public Function Insert(ByVal entity As entityMitsumoriMeisai) As Integer

            ' tran starts as Nothing so that the Catch and Finally blocks can tell whether
            ' BeginTransaction was reached. If Open throws, there is no transaction to roll back
            ' or dispose.
            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            ' The connection is opened inside the Try. A failure in Open still reaches the Finally
            ' block, which disposes the connection.
            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                ' Under ReadCommitted, other connections do not see the new row until Commit. This
                ' connection, in turn, reads only data that other transactions have already
                ' committed.
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' The transactional overload does all of the database work. This wrapper only
                ' supplies the transaction and chooses between commit and rollback.
                retVal = Insert(tran, entity)
                ' Commit is reached whenever the insert returns without throwing. A row count of
                ' zero is still committed.
                tran.Commit()
            Catch ex As Exception
                If IsNothing(tran) = False Then
                    ' Rollback undoes whatever the transactional overload did before the
                    ' exception. If Rollback itself throws, that exception leaves the Catch block
                    ' in place of the original one.
                    tran.Rollback()
                End If
                ' Throw with no argument rethrows the caught exception with its original stack
                ' trace. Callers therefore see where the failure arose inside the transactional
                ' overload.
                Throw
            Finally
                ' The transaction and the connection are disposed on every path, after either a
                ' commit or a rollback.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            ' This line returns the count from ExecuteNonQuery. On failure it is never reached,
            ' because the exception propagates out of the Catch block.
            Return retVal

        End Function

        ''' <summary>
        ''' Uses the caller's transaction. Commit, rollback and disposal stay with the caller.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            ' The array has 113 slots, indexes 0 to 112. It must be enlarged when a parameter is
            ' added, or the new assignment throws IndexOutOfRangeException.
            Dim params(112) As IDataParameter

            ' Each value is taken from the entity as it stands. Nothing here checks or converts
            ' it, so the database receives exactly what the entity holds, including the "0" and ""
            ' fallbacks written by ConvertDataSetToEntity.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' MitsumoriNo, GyoNo and KojiGyo together are the keys that Delete3 and Update use to
            ' find a single row. The values given here decide where the new row sits among them.
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)
            params(3) = Helper.CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
            params(4) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            params(5) = Helper.CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
            params(6) = Helper.CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
            params(7) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            params(8) = Helper.CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
            params(9) = Helper.CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
            params(10) = Helper.CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
            params(11) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
            params(12) = Helper.CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
            params(13) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)
            params(14) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)
            params(15) = Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)

            ' The cost quantity group is bound in the same sequence as its columns in
            ' CreateInsertSQL: supply rate, rounding digit, rounding method, quantity.
            params(16) = Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            params(21) = Helper.CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
            params(22) = Helper.CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
            params(23) = Helper.CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
            params(24) = Helper.CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
            params(25) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)
            params(26) = Helper.CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
            params(27) = Helper.CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
            params(28) = Helper.CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
            params(29) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            params(30) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            params(31) = Helper.CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
            params(32) = Helper.CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
            params(33) = Helper.CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
            params(34) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            params(35) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            ' The three labour slots are bound as code, name and 歩掛, repeated three times in slots
            ' 36 to 44.
            params(36) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            params(39) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
            params(40) = Helper.CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
            params(41) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
            params(42) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
            params(43) = Helper.CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
            params(44) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
            params(45) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
            params(46) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
            params(47) = Helper.CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
            params(48) = Helper.CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
            params(49) = Helper.CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
            params(50) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
            params(51) = Helper.CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
            params(52) = Helper.CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
            params(53) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)

            ' The nine construction rates take slots 54 to 62. Slot numbers only have to be
            ' unique, because binding goes by the parameter name.
            params(54) = Helper.CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
            params(55) = Helper.CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
            params(56) = Helper.CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
            params(57) = Helper.CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
            params(58) = Helper.CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
            params(59) = Helper.CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
            params(60) = Helper.CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
            params(61) = Helper.CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
            params(62) = Helper.CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)

            params(63) = Helper.CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
            params(64) = Helper.CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
            params(65) = Helper.CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
            params(66) = Helper.CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
            params(67) = Helper.CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
            params(68) = Helper.CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
            params(69) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)

            params(73) = Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)

            params(76) = Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)

            params(84) = Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            params(92) = Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)

            params(100) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)

            params(102) = Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)

            ' DateTime.MinValue is taken to mean "no date" and is stored as NULL, both here and
            ' for the update date below.
            If entity.TorokuBi = DateTime.MinValue Then
                ' Example: a TorokuBi equal to DateTime.MinValue writes NULL into 登録日, and any
                ' other value is written as given.
                params(107) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(107) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = DateTime.MinValue Then
                params(108) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(108) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            params(109) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(110) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is written as the entity holds it. ConvertDataSetToEntity only ever sets it
            ' to 0 or 1, but an entity filled elsewhere may carry any value.
            params(111) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            ' Parameters are bound by name, not position. So @IpponNagasa can sit last in this
            ' array while its column comes before the dates in the SQL. A new column needs a
            ' parameter here plus an entry in both lists of CreateInsertSQL.
            params(112) = Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)

            ' The statement runs on the caller's transaction. The count returned by
            ' ExecuteNonQuery goes straight back to the caller, and for this INSERT it is the
            ' number of rows added.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateInsertSQL(), _
                           params)

        End Function

        ''' <summary>
        ''' Builds an INSERT that sets every column of the table from a parameter of the same
        ''' meaning.
        ''' </summary>
        Private Function CreateInsertSQL() As String

            ' The statement text is the same on every call. All values enter through parameters,
            ' so nothing from the entity can change the SQL itself.
            Dim sql As New StringBuilder
            With sql
                ' Unlike CreateCopySQL, this INSERT names its target columns. Columns of the table
                ' not named here get their database default or NULL.
                .Append("INSERT INTO Re見積明細データ " & vbCrLf)
                .Append("( " & vbCrLf)
                ' The column list and the VALUES list are paired by position, so both must keep
                ' the same order and the same count.
                .Append(" 見積番号,  " & vbCrLf)
                .Append(" 行番号,  " & vbCrLf)
                .Append(" 工事行位置,  " & vbCrLf)
                .Append(" 明細区分,  " & vbCrLf)
                .Append(" 親子区分,  " & vbCrLf)
                .Append(" 中分類コード,  " & vbCrLf)
                .Append(" 中分類名称,  " & vbCrLf)
                .Append(" 大分類コード,  " & vbCrLf)
                .Append(" 大分類名称,  " & vbCrLf)
                .Append(" 複合単価区分,  " & vbCrLf)
                .Append(" 品名コード,  " & vbCrLf)
                .Append(" 品目名称,  " & vbCrLf)
                .Append(" 規格コード,  " & vbCrLf)
                .Append(" 規格名称,  " & vbCrLf)
                .Append(" 単位名称,  " & vbCrLf)
                .Append(" 拾出数量,  " & vbCrLf)
                .Append(" 原価数量補給率,  " & vbCrLf)
                .Append(" 原価数量端数調整桁,  " & vbCrLf)
                .Append(" 原価数量端数調整方法,  " & vbCrLf)
                .Append(" 原価数量,  " & vbCrLf)
                .Append(" 見積数量補給率,  " & vbCrLf)
                .Append(" 見積数量端数調整桁,  " & vbCrLf)
                .Append(" 見積数量端数調整方法,  " & vbCrLf)
                .Append(" 見積数量,  " & vbCrLf)
                .Append(" 基準単価,  " & vbCrLf)
                .Append(" 定価,  " & vbCrLf)
                .Append(" 原価掛率,  " & vbCrLf)
                .Append(" 原価端数調整桁,  " & vbCrLf)
                .Append(" 原価端数調整方法,  " & vbCrLf)
                .Append(" 原価単価,  " & vbCrLf)
                .Append(" 原価金額,  " & vbCrLf)
                .Append(" 見積掛率,  " & vbCrLf)
                .Append(" 見積端数調整桁,  " & vbCrLf)
                .Append(" 見積端数調整方法,  " & vbCrLf)
                .Append(" 見積単価,  " & vbCrLf)
                .Append(" 見積金額,  " & vbCrLf)
                .Append(" 労務区分1,  " & vbCrLf)
                .Append(" 労務区分名称1,  " & vbCrLf)
                .Append(" 歩掛1,  " & vbCrLf)
                .Append(" 労務区分2,  " & vbCrLf)
                .Append(" 労務区分名称2,  " & vbCrLf)
                .Append(" 歩掛2,  " & vbCrLf)
                .Append(" 労務区分3,  " & vbCrLf)
                .Append(" 労務区分名称3,  " & vbCrLf)
                .Append(" 歩掛3,  " & vbCrLf)
                .Append(" 備考1,  " & vbCrLf)
                .Append(" 備考2,  " & vbCrLf)
                .Append(" 原価計算式,  " & vbCrLf)
                .Append(" 見積計算式,  " & vbCrLf)
                .Append(" 印刷まとめ区分,  " & vbCrLf)
                .Append(" 資材区分,  " & vbCrLf)
                .Append(" 施工方法区分,  " & vbCrLf)
                .Append(" 施工方法,  " & vbCrLf)
                .Append(" 施工場所,  " & vbCrLf)
                .Append(" 施工率1,  " & vbCrLf)
                .Append(" 施工率2,  " & vbCrLf)
                .Append(" 施工率3,  " & vbCrLf)
                .Append(" 施工率4,  " & vbCrLf)
                .Append(" 施工率5,  " & vbCrLf)
                .Append(" 施工率6,  " & vbCrLf)
                .Append(" 施工率7,  " & vbCrLf)
                .Append(" 施工率8,  " & vbCrLf)
                .Append(" 施工率9,  " & vbCrLf)
                .Append(" 雑材率,  " & vbCrLf)
                .Append(" その他率,  " & vbCrLf)
                .Append(" 複合単価計算式,  " & vbCrLf)
                .Append(" 複合単価計算式名称,  " & vbCrLf)
                .Append(" 複合原価単価,  " & vbCrLf)
                .Append(" 複合見積単価,  " & vbCrLf)
                .Append(" 主副単価計算式,  " & vbCrLf)
                .Append(" 主副単価計算式名称,  " & vbCrLf)
                .Append(" 主副原価単価,  " & vbCrLf)
                .Append(" 主副見積単価,  " & vbCrLf)

                .Append(" 資材マスタ名称,  " & vbCrLf)
                .Append(" 資材マスタコード,  " & vbCrLf)
                .Append(" ユニークコード,  " & vbCrLf)

                .Append(" 建設物価単価設定位置,  " & vbCrLf)
                .Append(" 建設物価コード,  " & vbCrLf)
                .Append(" 建設物価単価,  " & vbCrLf)
                .Append(" 建設物価ページ,  " & vbCrLf)
                .Append(" 積算資料単価設定位置,  " & vbCrLf)
                .Append(" 積算資料コード,  " & vbCrLf)
                .Append(" 積算資料単価,  " & vbCrLf)
                .Append(" 積算資料ページ,  " & vbCrLf)
                .Append(" メーカー１,  " & vbCrLf)
                .Append(" 受発注コード１,  " & vbCrLf)
                .Append(" 実行予算１,  " & vbCrLf)
                .Append(" 発注コード１,  " & vbCrLf)
                .Append(" メーカー２,  " & vbCrLf)
                .Append(" 受発注コード２,  " & vbCrLf)
                .Append(" 実行予算２,  " & vbCrLf)
                .Append(" 発注コード２,  " & vbCrLf)
                .Append(" メーカー３,  " & vbCrLf)
                .Append(" 受発注コード３,  " & vbCrLf)
                .Append(" 実行予算３,  " & vbCrLf)
                .Append(" 発注コード３,  " & vbCrLf)
                .Append(" 決定発注先,  " & vbCrLf)
                .Append(" 自動発生単価１,  " & vbCrLf)
                .Append(" 自動発生単価２,  " & vbCrLf)
                .Append(" CINETコード,  " & vbCrLf)
                .Append(" 計算指定区分,  " & vbCrLf)
                .Append(" 単価変更区分,  " & vbCrLf)
                '追加
                .Append(" 配管呼び径,  " & vbCrLf)
                .Append(" 配管仕様,  " & vbCrLf)
                .Append(" 配管寸法1,  " & vbCrLf)
                .Append(" 配管寸法2,  " & vbCrLf)
                .Append(" 配管寸法3,  " & vbCrLf)

                ' 一本の長さ sits between the piping columns and the audit columns. Its parameter takes
                ' the same position in the VALUES list, even though it is assigned last in Insert.
                .Append(" 一本の長さ,  " & vbCrLf)

                .Append(" 登録日,  " & vbCrLf)
                .Append(" 更新日,  " & vbCrLf)
                .Append(" 登録ユーザ,  " & vbCrLf)
                .Append(" 更新ユーザ,  " & vbCrLf)
                ' 削除フラグ is the last column, so it has no trailing comma. A column added after it
                ' must also add a comma here and in the VALUES list.
                .Append(" 削除フラグ  " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                ' Placeholders appear in the same sequence as the column names above. @KojiGyo
                ' lands in 工事行位置 and @GyoNo in 行番号 because of where they sit in the list, not
                ' because of their names.
                .Append(" @MitsumoriNo,  " & vbCrLf)
                .Append(" @GyoNo,  " & vbCrLf)
                .Append(" @KojiGyo,  " & vbCrLf)
                .Append(" @MeisaiKubun,  " & vbCrLf)
                .Append(" @OyakoKubun,  " & vbCrLf)
                .Append(" @CyubunruiCode,  " & vbCrLf)
                .Append(" @CyubunruiName,  " & vbCrLf)
                .Append(" @DaibunruiCode,  " & vbCrLf)
                .Append(" @DaibunruiName,  " & vbCrLf)
                .Append(" @FukugoTankaKubun,  " & vbCrLf)
                .Append(" @HinmeiCode,  " & vbCrLf)
                .Append(" @HinmokuName,  " & vbCrLf)
                .Append(" @KikakuCode,  " & vbCrLf)
                .Append(" @KikakuName,  " & vbCrLf)
                .Append(" @TaniName,  " & vbCrLf)
                .Append(" @HiroiSu,  " & vbCrLf)
                .Append(" @GenkaSuHokyu,  " & vbCrLf)
                .Append(" @GenkaSuHasuKeta,  " & vbCrLf)
                .Append(" @GenkaSuCyosei,  " & vbCrLf)
                .Append(" @GenkaSu,  " & vbCrLf)
                .Append(" @MitsumoriHokyu,  " & vbCrLf)
                .Append(" @MitsumoriSuHasuKeta,  " & vbCrLf)
                .Append(" @MitsumoriSuCyosei,  " & vbCrLf)
                .Append(" @MitsumoriSu,  " & vbCrLf)
                .Append(" @KijyunTanka,  " & vbCrLf)
                .Append(" @Teika,  " & vbCrLf)
                .Append(" @GenkaKake,  " & vbCrLf)
                .Append(" @GenkaHasuKeta,  " & vbCrLf)
                .Append(" @GenkaHasuCyosei,  " & vbCrLf)
                .Append(" @GenkaTanka,  " & vbCrLf)
                .Append(" @GenkaKingaku,  " & vbCrLf)
                .Append(" @MitsumoriKake,  " & vbCrLf)
                .Append(" @MitsumoriHasuKeta,  " & vbCrLf)
                .Append(" @MitsumoriHasuCyosei,  " & vbCrLf)
                .Append(" @MitsumoriTanka,  " & vbCrLf)
                .Append(" @MitsumoriKingaku,  " & vbCrLf)
                .Append(" @RoumuKubun1,  " & vbCrLf)
                .Append(" @RoumuKubun1Name,  " & vbCrLf)
                .Append(" @Bugakari1,  " & vbCrLf)
                .Append(" @RoumuKubun2,  " & vbCrLf)
                .Append(" @RoumuKubun2Name,  " & vbCrLf)
                .Append(" @Bugakari2,  " & vbCrLf)
                .Append(" @RoumuKubun3,  " & vbCrLf)
                .Append(" @RoumuKubun3Name,  " & vbCrLf)
                .Append(" @Bugakari3,  " & vbCrLf)
                .Append(" @Biko1,  " & vbCrLf)
                .Append(" @Biko2,  " & vbCrLf)
                .Append(" @GenkaKeisan,  " & vbCrLf)
                .Append(" @MitsumoriKeisan,  " & vbCrLf)
                .Append(" @InsatuMatomeKubun,  " & vbCrLf)
                .Append(" @ShizaiKubun,  " & vbCrLf)
                .Append(" @SekouHouhouKubun,  " & vbCrLf)
                .Append(" @SekouHouhou,  " & vbCrLf)
                .Append(" @SekouBasyo,  " & vbCrLf)
                .Append(" @SekouRitsu1,  " & vbCrLf)
                .Append(" @SekouRitsu2,  " & vbCrLf)
                .Append(" @SekouRitsu3,  " & vbCrLf)
                .Append(" @SekouRitsu4,  " & vbCrLf)
                .Append(" @SekouRitsu5,  " & vbCrLf)
                .Append(" @SekouRitsu6,  " & vbCrLf)
                .Append(" @SekouRitsu7,  " & vbCrLf)
                .Append(" @SekouRitsu8,  " & vbCrLf)
                .Append(" @SekouRitsu9,  " & vbCrLf)
                .Append(" @ZatsuzaiRitsu,  " & vbCrLf)
                .Append(" @SonotaRitsu,  " & vbCrLf)
                .Append(" @FukugoTankaKeisan,  " & vbCrLf)
                .Append(" @FukugoTankaKeisanName,  " & vbCrLf)
                .Append(" @FukugoGenkaTanka,  " & vbCrLf)
                .Append(" @FukugoMitsumoriTanka,  " & vbCrLf)
                .Append(" @SyufukuTankaKeisan,  " & vbCrLf)
                .Append(" @SyufukuTankaKeisanName,  " & vbCrLf)
                .Append(" @SyufukuGenkaTanka,  " & vbCrLf)
                .Append(" @SyufukuMitsumoriTanka,  " & vbCrLf)
                .Append(" @ShizaiMasterMeisyo,  " & vbCrLf)
                .Append(" @ShizaiMasterCode,  " & vbCrLf)
                .Append(" @UniqueCode,  " & vbCrLf)
                .Append(" @KensetsuBukkaIchi,  " & vbCrLf)
                .Append(" @KensetsuBukkaCode,  " & vbCrLf)
                .Append(" @KensetsuBukkaTanka,  " & vbCrLf)
                .Append(" @KensetsuBukkaPage,  " & vbCrLf)
                .Append(" @SekisanShiryoIchi,  " & vbCrLf)
                .Append(" @SekisanShiryoCode,  " & vbCrLf)
                .Append(" @SekisanShiryoTanka,  " & vbCrLf)
                .Append(" @SekisanShiryoPage,  " & vbCrLf)
                .Append(" @Maker1,  " & vbCrLf)
                .Append(" @JyucyusakiCode1,  " & vbCrLf)
                .Append(" @JikoYosan1,  " & vbCrLf)
                .Append(" @HacyuCode1,  " & vbCrLf)
                .Append(" @Maker2,  " & vbCrLf)
                .Append(" @JyucyusakiCode2,  " & vbCrLf)
                .Append(" @JikoYosan2,  " & vbCrLf)
                .Append(" @HacyuCode2,  " & vbCrLf)
                .Append(" @Maker3,  " & vbCrLf)
                .Append(" @JyucyusakiCode3,  " & vbCrLf)
                .Append(" @JikoYosan3,  " & vbCrLf)
                .Append(" @HacyuCode3,  " & vbCrLf)
                .Append(" @KetsuteiHacyusaki,  " & vbCrLf)
                .Append(" @JidouHacyuTanka1,  " & vbCrLf)
                .Append(" @JidouHacyuTanka2,  " & vbCrLf)
                .Append(" @CINetCode,  " & vbCrLf)
                .Append(" @KeisanShiteiKubun,  " & vbCrLf)
                .Append(" @TankaHenkoKubun,  " & vbCrLf)
                '追加分
                .Append(" @HaikanKei,  " & vbCrLf)
                .Append(" @HaikanShiyo,  " & vbCrLf)
                .Append(" @HaikanSunpo1,  " & vbCrLf)
                .Append(" @HaikanSunpo2,  " & vbCrLf)
                .Append(" @HaikanSunpo3,  " & vbCrLf)

                ' @IpponNagasa is paired with 一本の長さ by position, one entry before @TorokuBi, just
                ' as the column sits one entry before 登録日.
                .Append(" @IpponNagasa,  " & vbCrLf)


                .Append(" @TorokuBi,  " & vbCrLf)
                .Append(" @KoshinBi,  " & vbCrLf)
                .Append(" @TorokuUser,  " & vbCrLf)
                .Append(" @KoshinUser,  " & vbCrLf)
                ' @DelFlg closes the VALUES list without a comma, matching 削除フラグ at the end of the
                ' column list.
                .Append(" @DelFlg  " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sql.ToString
        End Function
#End Region

#Region "削除系"

        ''' <summary>
        ''' Removes every line item of the estimate, in every section. Only the estimate number in
        ''' the entity is used.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            '全削除
            Dim params(0) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' There is no overload that opens its own transaction, so the caller must open one and
            ' decide when to commit. The result is the number of rows removed, which is zero when
            ' the estimate has none.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateDeleteSQL(), _
                           params)

        End Function

        ''' <summary>
        ''' The statement filters on the estimate number alone, with no condition on 工事行位置, 行番号 or
        ''' 削除フラグ. Rows already flagged as deleted are removed along with the rest.
        ''' </summary>
        Private Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM Re見積明細データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' If @MitsumoriNo is an empty string, this matches rows whose 見積番号 is empty, which
                ' are the rows that SelectListData never lists.
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' Removes every row of one section (工事行位置) of the estimate. The row number in the entity
        ''' is not used.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            '工事行から工事行以下(素のまま 枝は上へ)
            Dim params(1) As IDataParameter

            ' Only MitsumoriNo and KojiGyo are read from the entity. Its other properties may hold
            ' anything.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' entity.KojiGyo is bound as @Gyoichi, the name CreateDeleteSQL2 uses. In Insert and
            ' Update the same value is called @KojiGyo.
            params(1) = Helper.CreateHasSettedParameter("@Gyoichi", entity.KojiGyo)
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateDeleteSQL2(), _
                           params)

        End Function
        ''' <summary>
        ''' Both conditions must hold, so rows of the same section number under other estimates are
        ''' not touched. Example: estimate E1, section 2 removes every row of E1 in section 2 and
        ''' nothing else.
        ''' </summary>
        Private Function CreateDeleteSQL2() As String

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM Re見積明細データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	工事行位置 = @Gyoichi " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' Removes the single row that matches the estimate, the row number and the section.
        ''' </summary>
        Public Function Delete3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            '工事行以下(素のまま 枝は上へ)
            Dim params(2) As IDataParameter

            ' GyoNo must hold the row's current number. Unlike Update, this method has no OldIchi,
            ' so a number that was changed in the entity but not yet saved will not find the row,
            ' and the result is 0.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(2) = Helper.CreateHasSettedParameter("@Gyoichi", entity.KojiGyo)
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateDeleteSQL3(), _
                           params)

        End Function
        ''' <summary>
        ''' All three keys must match. When the trio is unique in the table the result is 0 or 1,
        ''' and otherwise every row sharing the trio goes.
        ''' </summary>
        Private Function CreateDeleteSQL3() As String

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM Re見積明細データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	行番号 = @GyoNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	工事行位置 = @Gyoichi " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' Removes the rows of the section that are numbered after the entity's row, and keeps that
        ''' row itself.
        ''' </summary>
        Public Function Delete4(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            '工事行の枝削除
            Dim params(2) As IDataParameter

            ' Only MitsumoriNo, GyoNo and KojiGyo are read from the entity. GyoNo is the cut-off,
            ' and the row carrying that number is kept.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(2) = Helper.CreateHasSettedParameter("@Gyoichi", entity.KojiGyo)
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateDeleteSQL4(), _
                           params)

        End Function
        ''' <summary>
        ''' Rows in other sections of the estimate are not touched even when their 行番号 is higher,
        ''' because of the 工事行位置 condition.
        ''' </summary>
        Private Function CreateDeleteSQL4() As String

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM Re見積明細データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                ' The comparison is strict. Example: with rows 0 to 5 and GyoNo 2, rows 3, 4 and 5
                ' are deleted and rows 0 to 2 stay.
                .Append("	行番号 > @GyoNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	工事行位置 = @Gyoichi " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        '専用
        Public Function Delete5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal strDel As String) As Integer

            '工事行内の複数項目削除
            Dim params(1) As IDataParameter

            ' strDel is a comma-separated list of row numbers to delete from one section. The
            ' estimate number and section go through parameters, while the row numbers go into the
            ' SQL text.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' The estimate number and section come in as plain strings rather than an entity. The
            ' raw strDel is handed to CreateDeleteSQL5, which does the filtering of its items.
            params(1) = Helper.CreateHasSettedParameter("@KojiGyo", strKojiGyo)

            ' Example: strDel "2, 4" with section "1" removes rows 2 and 4 of section 1 only. The
            ' same row numbers in other sections stay.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateDeleteSQL5(strDel), _
                           params)

        End Function
        Private Function CreateDeleteSQL5(ByVal strDel As String) As String

            '行番号の一覧は数値のみ受け付ける
            Dim inList As New StringBuilder
            ' The list is split on commas before parsing, so a number written with a thousands
            ' separator arrives as two items. Example: "1,000" is read as row 1 and row 0.
            For Each item As String In Split(strDel, ",")
                ' value is declared inside the loop, and Decimal.TryParse overwrites it for every
                ' item, setting it to zero when parsing fails. No value is carried over from a
                ' previous item.
                Dim value As Decimal
                ' Each item is trimmed of spaces and then of single quotes, so both 3 and '3' are
                ' accepted. Parsing uses the invariant culture, so the decimal point is always '.'
                ' whatever the machine's regional settings.
                If Decimal.TryParse(Trim(item).Trim("'"c), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then
                    ' The comma is added before every accepted item except the first, so the list
                    ' never starts or ends with a comma. Example: "4,,5" has an empty middle item
                    ' that fails to parse, giving "4,5".
                    If inList.Length > 0 Then
                        inList.Append(",")
                    End If
                    ' Only the parsed decimal is written into the SQL text, never the item as
                    ' given, so the IN list can hold nothing but numeric literals. Example: "1,
                    ' '2.5', x" gives "1,2.5", and the x is dropped without an error.
                    inList.Append(value.ToString(Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            ' When no item parses, because the input is empty or all non-numeric, IN (NULL) is
            ' emitted. It is valid syntax and matches no row, so nothing is deleted and the
            ' statement does not fail.
            If inList.Length = 0 Then
                inList.Append("NULL")
            End If

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM Re見積明細データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	工事行位置 = @KojiGyo " & vbCrLf)
                .Append("AND " & vbCrLf)
                ' The estimate and section still come from @MitsumoriNo and @KojiGyo. Only the
                ' list of row numbers is part of the text, and it holds only what the loop above
                ' produced.
                .Append("	行番号 IN (" & inList.ToString & ")" & vbCrLf)
            End With

            Return sql.ToString
        End Function

#End Region

#Region "更新系"

        ''' <summary>
        ''' Updates one row in its own connection and transaction. It rolls back and rethrows on
        ''' error, and otherwise returns the number of rows changed.
        ''' </summary>
        Public Function Update(ByVal entity As entityMitsumoriMeisai) As Integer

            ' The wrapper has the same shape as Insert: open, begin under ReadCommitted, delegate,
            ' then commit, or roll back and rethrow, and dispose in Finally.
            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' Only the transactional Update runs inside this transaction, so the commit covers
                ' that single statement.
                retVal = Update(tran, entity)
                ' Commit happens even when no row matched. A zero return value is the only sign
                ' that OldIchi found nothing.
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Overwrites every column of one row from the entity, including the dates, the users and
        ''' the delete flag, inside the caller's transaction.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            ' The array has 114 slots, indexes 0 to 113, one more than Insert because of @OldIchi.
            Dim params(113) As IDataParameter
            ' MitsumoriNo and KojiGyo are bound for the WHERE clause only. Changing either of them
            ' in the entity points the update at a different row rather than moving this one.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' GyoNo is the new value for 行番号, while OldIchi below is what locates the row.
            ' Example: OldIchi 3 and GyoNo 5 move the row numbered 3 to number 5 and rewrite all
            ' its other columns at the same time.
            params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)
            params(3) = Helper.CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
            params(4) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            params(5) = Helper.CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
            params(6) = Helper.CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
            params(7) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            params(8) = Helper.CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
            params(9) = Helper.CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
            params(10) = Helper.CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
            params(11) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
            params(12) = Helper.CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
            params(13) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)
            params(14) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)
            params(15) = Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
            params(16) = Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            params(21) = Helper.CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
            params(22) = Helper.CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
            params(23) = Helper.CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
            params(24) = Helper.CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
            params(25) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)
            params(26) = Helper.CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
            params(27) = Helper.CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
            params(28) = Helper.CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
            params(29) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            params(30) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            params(31) = Helper.CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
            params(32) = Helper.CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
            params(33) = Helper.CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
            params(34) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            params(35) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            params(36) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            params(39) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
            params(40) = Helper.CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
            params(41) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
            params(42) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
            params(43) = Helper.CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
            params(44) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
            params(45) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
            params(46) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
            params(47) = Helper.CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
            params(48) = Helper.CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
            params(49) = Helper.CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
            params(50) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
            params(51) = Helper.CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
            params(52) = Helper.CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
            params(53) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
            params(54) = Helper.CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
            params(55) = Helper.CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
            params(56) = Helper.CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
            params(57) = Helper.CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
            params(58) = Helper.CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
            params(59) = Helper.CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
            params(60) = Helper.CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
            params(61) = Helper.CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
            params(62) = Helper.CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
            params(63) = Helper.CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
            params(64) = Helper.CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
            params(65) = Helper.CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
            params(66) = Helper.CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
            params(67) = Helper.CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
            params(68) = Helper.CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
            params(69) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)

            params(73) = Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)


            params(76) = Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
            params(84) = Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            params(92) = Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)

            params(100) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)

            params(102) = Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)

            ' The MinValue-to-NULL rule matches Insert. Because every column is overwritten, an
            ' entity whose TorokuBi equals DateTime.MinValue clears a stored 登録日 to NULL.
            If entity.TorokuBi = DateTime.MinValue Then
                params(107) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(107) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = DateTime.MinValue Then
                params(108) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(108) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            params(109) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(110) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' The delete flag is overwritten together with everything else. An entity carrying
            ' DelFlg 1 marks the row as deleted through this method, with no separate call.
            params(111) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            ' @OldIchi is used only in the WHERE clause and carries the row number this row had
            ' when it was read.
            params(112) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)
            ' A new column needs a parameter here, a SET entry in CreateUpdateSQL, and the
            ' matching changes in Insert, CreateInsertSQL, ConvertDataSetToEntity and
            ' CreateCopySQL.
            params(113) = Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)

            ' The count returned is the number of rows matched by the three WHERE conditions. It
            ' can be 0, and it can be more than 1 if several rows share the key trio.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL(), _
                           params)

        End Function

        ''' <summary>
        ''' Builds the full UPDATE. The key columns appear only in the WHERE clause.
        ''' </summary>
        Private Function CreateUpdateSQL() As String

            Dim sql As New StringBuilder
            With sql
                ' The extra spaces and tabs inside these strings only align the text. They have no
                ' effect on the statement.
                .Append("UPDATE Re見積明細データ        " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' 見積番号 and 工事行位置 are not in the SET list. They only identify the row, so this
                ' statement cannot move a row to another estimate or section.
                .Append(" 行番号   = @GyoNo, " & vbCrLf)
                .Append(" 明細区分   = @MeisaiKubun, " & vbCrLf)
                .Append(" 親子区分   = @OyakoKubun, " & vbCrLf)
                .Append(" 中分類コード   = @CyubunruiCode, " & vbCrLf)
                .Append(" 中分類名称   = @CyubunruiName, " & vbCrLf)
                .Append(" 大分類コード   = @DaibunruiCode, " & vbCrLf)
                .Append(" 大分類名称   = @DaibunruiName, " & vbCrLf)
                .Append(" 複合単価区分   = @FukugoTankaKubun, " & vbCrLf)
                .Append(" 品名コード   = @HinmeiCode, " & vbCrLf)
                .Append(" 品目名称   = @HinmokuName, " & vbCrLf)
                .Append(" 規格コード   = @KikakuCode, " & vbCrLf)
                .Append(" 規格名称   = @KikakuName, " & vbCrLf)
                .Append(" 単位名称   = @TaniName, " & vbCrLf)
                .Append(" 拾出数量   = @HiroiSu, " & vbCrLf)
                .Append(" 原価数量補給率   = @GenkaSuHokyu, " & vbCrLf)
                .Append(" 原価数量端数調整桁   = @GenkaSuHasuKeta, " & vbCrLf)
                .Append(" 原価数量端数調整方法   = @GenkaSuCyosei, " & vbCrLf)
                .Append(" 原価数量   = @GenkaSu, " & vbCrLf)
                .Append(" 見積数量補給率   = @MitsumoriHokyu, " & vbCrLf)
                .Append(" 見積数量端数調整桁   = @MitsumoriSuHasuKeta, " & vbCrLf)
                .Append(" 見積数量端数調整方法   = @MitsumoriSuCyosei, " & vbCrLf)
                .Append(" 見積数量   = @MitsumoriSu, " & vbCrLf)
                .Append(" 基準単価   = @KijyunTanka, " & vbCrLf)
                .Append(" 定価   = @Teika, " & vbCrLf)
                .Append(" 原価掛率   = @GenkaKake, " & vbCrLf)
                .Append(" 原価端数調整桁   = @GenkaHasuKeta, " & vbCrLf)
                .Append(" 原価端数調整方法   = @GenkaHasuCyosei, " & vbCrLf)
                .Append(" 原価単価   = @GenkaTanka, " & vbCrLf)
                .Append(" 原価金額   = @GenkaKingaku, " & vbCrLf)
                .Append(" 見積掛率   = @MitsumoriKake, " & vbCrLf)
                .Append(" 見積端数調整桁   = @MitsumoriHasuKeta, " & vbCrLf)
                .Append(" 見積端数調整方法   = @MitsumoriHasuCyosei, " & vbCrLf)
                .Append(" 見積単価   = @MitsumoriTanka, " & vbCrLf)
                .Append(" 見積金額   = @MitsumoriKingaku, " & vbCrLf)
                .Append(" 労務区分1   = @RoumuKubun1, " & vbCrLf)
                .Append(" 労務区分名称1   = @RoumuKubun1Name, " & vbCrLf)
                .Append(" 歩掛1   = @Bugakari1, " & vbCrLf)
                .Append(" 労務区分2   = @RoumuKubun2, " & vbCrLf)
                .Append(" 労務区分名称2   = @RoumuKubun2Name, " & vbCrLf)
                .Append(" 歩掛2   = @Bugakari2, " & vbCrLf)
                .Append(" 労務区分3   = @RoumuKubun3, " & vbCrLf)
                .Append(" 労務区分名称3   = @RoumuKubun3Name, " & vbCrLf)
                .Append(" 歩掛3   = @Bugakari3, " & vbCrLf)
                .Append(" 備考1   = @Biko1, " & vbCrLf)
                .Append(" 備考2   = @Biko2, " & vbCrLf)
                .Append(" 原価計算式   = @GenkaKeisan, " & vbCrLf)
                .Append(" 見積計算式   = @MitsumoriKeisan, " & vbCrLf)
                .Append(" 印刷まとめ区分   = @InsatuMatomeKubun, " & vbCrLf)
                .Append(" 資材区分   = @ShizaiKubun, " & vbCrLf)
                .Append(" 施工方法区分   = @SekouHouhouKubun, " & vbCrLf)
                .Append(" 施工方法   = @SekouHouhou, " & vbCrLf)
                .Append(" 施工場所   = @SekouBasyo, " & vbCrLf)
                .Append(" 施工率1   = @SekouRitsu1, " & vbCrLf)
                .Append(" 施工率2   = @SekouRitsu2, " & vbCrLf)
                .Append(" 施工率3   = @SekouRitsu3, " & vbCrLf)
                .Append(" 施工率4   = @SekouRitsu4, " & vbCrLf)
                .Append(" 施工率5   = @SekouRitsu5, " & vbCrLf)
                .Append(" 施工率6   = @SekouRitsu6, " & vbCrLf)
                .Append(" 施工率7   = @SekouRitsu7, " & vbCrLf)
                .Append(" 施工率8   = @SekouRitsu8, " & vbCrLf)
                .Append(" 施工率9   = @SekouRitsu9, " & vbCrLf)
                .Append(" 雑材率   = @ZatsuzaiRitsu, " & vbCrLf)
                .Append(" その他率   = @SonotaRitsu, " & vbCrLf)
                .Append(" 複合単価計算式   = @FukugoTankaKeisan, " & vbCrLf)
                .Append(" 複合単価計算式名称   = @FukugoTankaKeisanName, " & vbCrLf)
                .Append(" 複合原価単価   = @FukugoGenkaTanka, " & vbCrLf)
                .Append(" 複合見積単価   = @FukugoMitsumoriTanka, " & vbCrLf)
                .Append(" 主副単価計算式   = @SyufukuTankaKeisan, " & vbCrLf)
                .Append(" 主副単価計算式名称   = @SyufukuTankaKeisanName, " & vbCrLf)
                .Append(" 主副原価単価   = @SyufukuGenkaTanka, " & vbCrLf)
                .Append(" 主副見積単価   = @SyufukuMitsumoriTanka, " & vbCrLf)

                .Append(" 資材マスタ名称    = @ShizaiMasterMeisyo, " & vbCrLf)
                .Append(" 資材マスタコード  = @ShizaiMasterCode, " & vbCrLf)
                .Append(" ユニークコード    = @UniqueCode, " & vbCrLf)

                .Append(" 建設物価単価設定位置   = @KensetsuBukkaIchi, " & vbCrLf)
                .Append(" 建設物価コード   = @KensetsuBukkaCode, " & vbCrLf)
                .Append(" 建設物価単価   = @KensetsuBukkaTanka, " & vbCrLf)
                .Append(" 建設物価ページ   = @KensetsuBukkaPage, " & vbCrLf)
                .Append(" 積算資料単価設定位置   = @SekisanShiryoIchi, " & vbCrLf)
                .Append(" 積算資料コード   = @SekisanShiryoCode, " & vbCrLf)
                .Append(" 積算資料単価   = @SekisanShiryoTanka, " & vbCrLf)
                .Append(" 積算資料ページ   = @SekisanShiryoPage, " & vbCrLf)
                .Append(" メーカー１   = @Maker1, " & vbCrLf)
                .Append(" 受発注コード１   = @JyucyusakiCode1, " & vbCrLf)
                .Append(" 実行予算１   = @JikoYosan1, " & vbCrLf)
                .Append(" 発注コード１   = @HacyuCode1, " & vbCrLf)
                .Append(" メーカー２   = @Maker2, " & vbCrLf)
                .Append(" 受発注コード２   = @JyucyusakiCode2, " & vbCrLf)
                .Append(" 実行予算２   = @JikoYosan2, " & vbCrLf)
                .Append(" 発注コード２   = @HacyuCode2, " & vbCrLf)
                .Append(" メーカー３   = @Maker3, " & vbCrLf)
                .Append(" 受発注コード３   = @JyucyusakiCode3, " & vbCrLf)
                .Append(" 実行予算３   = @JikoYosan3, " & vbCrLf)
                .Append(" 発注コード３   = @HacyuCode3, " & vbCrLf)
                .Append(" 決定発注先   = @KetsuteiHacyusaki, " & vbCrLf)
                .Append(" 自動発生単価１   = @JidouHacyuTanka1, " & vbCrLf)
                .Append(" 自動発生単価２   = @JidouHacyuTanka2, " & vbCrLf)
                .Append(" CINETコード   = @CINetCode, " & vbCrLf)
                .Append(" 計算指定区分   = @KeisanShiteiKubun, " & vbCrLf)
                .Append(" 単価変更区分   = @TankaHenkoKubun, " & vbCrLf)
                '追加
                .Append(" 配管呼び径   = @HaikanKei, " & vbCrLf)
                .Append(" 配管仕様   = @HaikanShiyo, " & vbCrLf)
                .Append(" 配管寸法1   = @HaikanSunpo1, " & vbCrLf)
                .Append(" 配管寸法2   = @HaikanSunpo2, " & vbCrLf)
                .Append(" 配管寸法3   = @HaikanSunpo3, " & vbCrLf)

                .Append(" 一本の長さ  = @IpponNagasa, " & vbCrLf)


                ' Dates, users and the delete flag are overwritten on every call. A caller that
                ' wants to keep the stored registration date or user must load them into the
                ' entity first.
                .Append(" 登録日   = @TorokuBi, " & vbCrLf)
                .Append(" 更新日   = @KoshinBi, " & vbCrLf)
                .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)
                .Append(" 更新ユーザ   = @KoshinUser, " & vbCrLf)
                ' 削除フラグ ends the SET list without a comma. A column added after it must add one
                ' here.
                .Append(" 削除フラグ   = @DelFlg " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Example: MitsumoriNo "E1", OldIchi 2 and KojiGyo 1 update only rows of E1 in
                ' section 1 currently numbered 2.
                .Append("	見積番号            = @MitsumoriNo      " & vbCrLf)
                .Append("AND  " & vbCrLf)
                ' The row is found by the number it had before, passed in @OldIchi, while 行番号 is
                ' set from @GyoNo. This lets one call move a row to a new number and rewrite its
                ' data at the same time. If @OldIchi matches no row, zero rows are updated and no
                ' error is raised.
                .Append("	行番号              = @OldIchi          " & vbCrLf)
                .Append("AND  " & vbCrLf)
                .Append("	工事行位置          = @KojiGyo          " & vbCrLf)
            End With

            Return sql.ToString
        End Function

#End Region

#Region "更新系2(変更無し)"

        ''' <summary>
        ''' Sets the flag, date and user of a whole section in its own transaction, rolling back and
        ''' rethrowing on error.
        ''' </summary>
        Public Function Update2(ByVal entity As entityMitsumoriMeisai) As Integer

            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' The section-wide flag update is the single statement in this transaction, so it
                ' is committed or rolled back as one unit.
                retVal = Update2(tran, entity)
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Sets the delete flag, update date and updating user on every row of one section in one
        ''' statement. Other columns are left as they are. The result is the number of rows changed.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            ' The array has five slots, indexes 0 to 4, one for each value the statement uses.
            Dim params(4) As IDataParameter

            ' These parameter names have no @ prefix, unlike those in Insert and Update, while the
            ' SQL from CreateUpdateSQL2 refers to them with @. The names are passed to
            ' Helper.CreateHasSettedParameter exactly as written.
            params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("KojiGyo", entity.KojiGyo)
            ' The same DelFlg goes onto every row of the section. Whatever value is passed is what
            ' ConvertDataSetToEntity later reads back for each of those rows.
            params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' Date.MinValue is the same value as the DateTime.MinValue tested in Insert and
            ' Update, so the NULL rule for the update date matches theirs.
            If entity.KoshinBi = Date.MinValue Then
                params(3) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(3) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            ' Only the updating user changes. 登録ユーザ and 登録日 keep their stored values.
            params(4) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL2(), _
                           params)

        End Function

        ''' <summary>
        ''' There is no 行番号 condition, so the statement covers the whole section. Example: a section
        ''' holding 4 rows returns 4.
        ''' </summary>
        Private Function CreateUpdateSQL2() As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE Re見積明細データ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' Three columns are set and every other column is left as stored. This is the
                ' difference from the full Update.
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号     = @MitsumoriNo                   " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	工事行位置   = @KojiGyo                 " & vbCrLf)

            End With

            Return sql.ToString
        End Function
#End Region

#Region "工事行内のNOをまとめて加減"
        ''' <summary>
        ''' Shifts row numbers within one section in its own transaction, rolling back and
        ''' rethrowing on error.
        ''' </summary>
        Public Function Update3(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' All five arguments pass through unchanged. The bounds are strings so that an
                ' empty value can mean "open on that side".
                retVal = Update3(tran, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Same shift, but inside the caller's transaction.
        ''' </summary>
        Public Function Update3(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

            ' Five slots, indexes 0 to 4. These names again have no @ prefix, while the SQL refers
            ' to them with one.
            Dim params(4) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)
            ' AddValue is an Integer, so a shift moves rows by whole steps and a fractional row
            ' number keeps its fraction. Example: 2.5 with AddValue 1 becomes 3.5.
            params(2) = Helper.CreateHasSettedParameter("AddValue", intAddValue)
            params(3) = Helper.CreateHasSettedParameter("GyoNoS", strGyoNoS)
            params(4) = Helper.CreateHasSettedParameter("GyoNoE", strGyoNoE)

            ' The bounds are used twice: bound as parameters for their values, and passed to
            ' CreateUpdateSQL3 to decide which conditions appear.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL3(strGyoNoS, strGyoNoE), _
                           params)

        End Function

        ''' <summary>
        ''' Only whether each bound is empty decides which clauses appear. The bound values
        ''' themselves are sent as parameters.
        ''' </summary>
        Private Function CreateUpdateSQL3(ByVal strGyoNoS As String, ByVal strGyoNoE As String) As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE Re見積明細データ           " & vbCrLf)
                .Append("SET     " & vbCrLf)
                ' @AddValue may be negative to move rows up. Example: AddValue 1, GyoNoS "3" and
                ' GyoNoE "" turn rows 3, 4 and 5 into 4, 5 and 6, and leave rows 0 to 2 alone.
                .Append("	行番号    = 行番号 + @AddValue  " & vbCrLf)
                .Append("WHERE                              " & vbCrLf)
                .Append("	見積番号    = @MitsumoriNo     " & vbCrLf)
                .Append("AND                            " & vbCrLf)
                .Append("	工事行位置  = @KojiGyo       " & vbCrLf)
                ' Both bounds are inclusive. An empty bound leaves that side open, and with both
                ' empty the whole section is shifted.
                If Not strGyoNoS = "" Then
                    .Append("AND                            " & vbCrLf)
                    ' The bounds are compared with each row's number before @AddValue is added.
                    ' Example: GyoNoS "3", GyoNoE "4" and AddValue 10 turn rows 3 and 4 into 13
                    ' and 14, and row 5 keeps its number.
                    .Append("	行番号  >= @GyoNoS  " & vbCrLf)
                End If
                If Not strGyoNoE = "" Then
                    .Append("AND                       " & vbCrLf)
                    .Append("	行番号  <= @GyoNoE  " & vbCrLf)
                End If


            End With

            Return sql.ToString
        End Function
#End Region

#Region "以下に行挿入に於けるNO更新"
        ''' <summary>
        ''' Despite its name, this entity overload of Update3 calls Update4 inside its own
        ''' transaction, not the shifting Update3 overloads. It renumbers one row from OldIchi to
        ''' GyoNo, and commit, rollback and disposal follow the other wrappers.
        ''' </summary>
        Public Function Update3(ByVal entity As entityMitsumoriMeisai) As Integer

            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' The only statement in this transaction is the single-row renumbering done by
                ' Update4.
                retVal = Update4(tran, entity)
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Gives one row a new number within its section, found by its previous number in OldIchi.
        ''' Nothing here checks that GyoNo is free, so the caller must make room first or two rows
        ''' will share a number.
        ''' </summary>
        Public Function Update4(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            ' The array has four slots, indexes 0 to 3. Only the three keys and the new number are
            ' read from the entity.
            Dim params(3) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("KojiGyo", entity.KojiGyo)
            ' Example: OldIchi 4 and GyoNo 7 make the row numbered 4 in the section number 7, and
            ' every other column keeps its value.
            params(2) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
            params(3) = Helper.CreateHasSettedParameter("OldIchi", entity.OldIchi)

            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL4(), _
                           params)

        End Function

        ''' <summary>
        ''' Only 行番号 is in the SET list, so this changes the row's position and nothing else. It is
        ''' the narrow counterpart of the full Update.
        ''' </summary>
        Private Function CreateUpdateSQL4() As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE Re見積明細データ           " & vbCrLf)
                .Append("SET     " & vbCrLf)
                .Append("	行番号      = @GyoNo  " & vbCrLf)
                .Append("WHERE                              " & vbCrLf)
                .Append("	見積番号    = @MitsumoriNo     " & vbCrLf)
                .Append("AND                            " & vbCrLf)
                .Append("	工事行位置  = @KojiGyo  " & vbCrLf)
                .Append("AND                       " & vbCrLf)
                ' When no row holds OldIchi, the statement changes nothing and returns 0.
                .Append("	行番号      = @OldIchi  " & vbCrLf)

            End With

            Return sql.ToString
        End Function
#End Region

#Region "工事行内の行番号の整数化"
        ''' <summary>
        ''' Truncates the section's row numbers in its own transaction, rolling back and rethrowing
        ''' on error.
        ''' </summary>
        Public Function Update5(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' Both arguments pass straight through. The section is named by plain strings, and
                ' no entity is involved.
                retVal = Update5(tran, strMitsumoriNo, strKojiGyo)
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Inside the caller's transaction. Every row of the section is touched, including rows
        ''' already on whole numbers.
        ''' </summary>
        Public Function Update5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

            Dim params(1) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)

            ' The count returned covers every row in the section, because the statement does not
            ' check whether a number has a fraction.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL5(), _
                           params)

        End Function

        ''' <summary>
        ''' The result depends only on each row's own number, so the order in which the database
        ''' visits the rows does not change it.
        ''' </summary>
        Private Function CreateUpdateSQL5() As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE Re見積明細データ           " & vbCrLf)
                .Append("SET     " & vbCrLf)
                ' A non-zero third argument makes ROUND truncate instead of round. So 2.7 becomes
                ' 2, 2.3 also becomes 2, and -1.5 becomes -1. Two fractional rows between the same
                ' whole numbers end up sharing a number, and so does a row that already sits on
                ' that whole number.
                .Append("	行番号      = ROUND(行番号,0,1)   " & vbCrLf)
                .Append("WHERE                              " & vbCrLf)
                .Append("	見積番号    = @MitsumoriNo     " & vbCrLf)
                .Append("AND                            " & vbCrLf)
                .Append("	工事行位置  = @KojiGyo       " & vbCrLf)

            End With

            Return sql.ToString
        End Function
#End Region

#Region "工事行内の行番号の詰め"
        ''' <summary>
        ''' Compacts the section's row numbers in its own transaction, rolling back and rethrowing
        ''' on error.
        ''' </summary>
        Public Function Update6(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

            Dim tran As IDbTransaction = Nothing

            Dim connection As IDbConnection = Nothing
            Dim retVal As Integer = 0

            connection = _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            tran = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' The compaction runs as the single statement of this transaction, so either every
                ' row of the section is renumbered or none is.
                retVal = Update6(tran, strMitsumoriNo, strKojiGyo)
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
                If IsNothing(connection) = False Then
                    connection.Dispose()
                End If
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Inside the caller's transaction. The result is the number of rows renumbered, which is
        ''' zero for an empty section.
        ''' </summary>
        Public Function Update6(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

            Dim params(1) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)

            ' The SQL text is the same on every call. Estimate and section enter only through the
            ' two parameters.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateUpdateSQL6(), _
                           params)

        End Function

        ''' <summary>
        ''' Renumbers the section's rows 1, 2, 3 and so on in their current order in one statement.
        ''' This closes gaps and replaces fractional numbers. Rows of other sections keep their
        ''' numbers.
        ''' </summary>
        Private Function CreateUpdateSQL6() As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE Re見積明細データ   " & vbCrLf)
                ' Each row takes the position its old number held in the ordering. Example: 1, 1.5
                ' and 2 become 1, 2 and 3, so running Update6 after fractional inserts restores
                ' whole numbers without merging rows.
                .Append("SET    行番号 = 新行番号   " & vbCrLf)
                .Append("FROM   Re見積明細データ,   " & vbCrLf)
                .Append(" ( SELECT    " & vbCrLf)
                ' ROW_NUMBER starts at 1, as the live 見積明細データ's renumbering does. Example: rows
                ' numbered 0, 2 and 5 become 1, 2 and 3.
                .Append("      ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
                .Append("      FROM Re見積明細データ   " & vbCrLf)
                ' The derived table reads only this section, so ROW_NUMBER counts from 1 within it
                ' no matter what numbers other sections use.
                .Append("      WHERE  見積番号 =  @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                ' The derived table is joined back only on 行番号, and the same row numbers appear in
                ' other sections and estimates. The outer filter on 見積番号 and 工事行位置 is therefore
                ' what stops other sections from being renumbered too. Each 行番号 must be unique
                ' within the section for the new numbering to be well defined.
                .Append("WHERE Re見積明細データ.行番号 = 更新用.行番号 AND   " & vbCrLf)
                .Append("   見積番号 = @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)

            End With

            Return sql.ToString
        End Function
#End Region

#Region "データコピー"

        '-----------------------------------------------------------------------
        ' データコピー
        '-----------------------------------------------------------------------
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer

            ' This runs only inside the caller's transaction. No overload here opens its own, so
            ' the caller commits or rolls back the copy together with its other work.
            Dim params(2) As IDataParameter

            ' Only @SMitsumoriNo filters rows. @DMitsumoriNo is written into the copies and is not
            ' looked up anywhere.
            params(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            params(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)

            ' Example: a source estimate with 12 rows returns 12 and adds 12 rows under the
            ' destination number, beside any rows that number already holds.
            Return Helper.ExecuteNonQuery( _
                           tran, _
                           CommandType.Text, _
                           CreateCopySQL(), _
                           params)

        End Function

        ''' <summary>
        ''' Rows are read from Re見積明細データ and written into 見積明細データ, a different table. The copy moves
        ''' data out of this class's table rather than within it.
        ''' </summary>
        Private Function CreateCopySQL() As String

            Dim sql As New StringBuilder
            With sql
                ' No column list follows the table name, so the select list is matched to 見積明細データ
                ' by position. Its count and order must follow that table's definition exactly,
                ' whatever order the source table or CreateInsertSQL uses.
                .Append("INSERT INTO 見積明細データ " & vbCrLf)
                ' The SELECT has no DISTINCT, so each source row is copied once, duplicates
                ' included.
                .Append(" SELECT              " & vbCrLf)
                ' Every copied row gets the destination estimate number. 工事行位置 and 行番号 are carried
                ' over unchanged, so the copy keeps the same section and row layout as the source.
                .Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
                ' 工事行位置 comes before 行番号 here, the reverse of CreateInsertSQL, where 行番号 is named
                ' first.
                .Append(" 工事行位置,  " & vbCrLf)
                .Append(" 行番号,  " & vbCrLf)
                .Append(" 明細区分,  " & vbCrLf)
                .Append(" 親子区分,  " & vbCrLf)
                .Append(" 中分類コード,  " & vbCrLf)
                .Append(" 中分類名称,  " & vbCrLf)
                .Append(" 大分類コード,  " & vbCrLf)
                .Append(" 大分類名称,  " & vbCrLf)
                .Append(" 複合単価区分,  " & vbCrLf)
                .Append(" 品名コード,  " & vbCrLf)
                .Append(" 品目名称,  " & vbCrLf)
                .Append(" 規格コード,  " & vbCrLf)
                .Append(" 規格名称,  " & vbCrLf)
                .Append(" 単位名称,  " & vbCrLf)
                .Append(" 拾出数量,  " & vbCrLf)
                .Append(" 原価数量補給率,  " & vbCrLf)
                .Append(" 原価数量端数調整桁,  " & vbCrLf)
                .Append(" 原価数量端数調整方法,  " & vbCrLf)
                .Append(" 原価数量,  " & vbCrLf)
                .Append(" 見積数量補給率,  " & vbCrLf)
                .Append(" 見積数量端数調整桁,  " & vbCrLf)
                .Append(" 見積数量端数調整方法,  " & vbCrLf)
                .Append(" 見積数量,  " & vbCrLf)
                .Append(" 基準単価,  " & vbCrLf)
                .Append(" 定価,  " & vbCrLf)
                .Append(" 原価掛率,  " & vbCrLf)
                .Append(" 原価端数調整桁,  " & vbCrLf)
                .Append(" 原価端数調整方法,  " & vbCrLf)
                .Append(" 原価単価,  " & vbCrLf)
                .Append(" 原価金額,  " & vbCrLf)
                .Append(" 見積掛率,  " & vbCrLf)
                .Append(" 見積端数調整桁,  " & vbCrLf)
                .Append(" 見積端数調整方法,  " & vbCrLf)
                .Append(" 見積単価,  " & vbCrLf)
                .Append(" 見積金額,  " & vbCrLf)
                .Append(" 労務区分1,  " & vbCrLf)
                .Append(" 労務区分名称1,  " & vbCrLf)
                .Append(" 歩掛1,  " & vbCrLf)
                .Append(" 労務区分2,  " & vbCrLf)
                .Append(" 労務区分名称2,  " & vbCrLf)
                .Append(" 歩掛2,  " & vbCrLf)
                .Append(" 労務区分3,  " & vbCrLf)
                .Append(" 労務区分名称3,  " & vbCrLf)
                .Append(" 歩掛3,  " & vbCrLf)
                .Append(" 備考1,  " & vbCrLf)
                .Append(" 備考2,  " & vbCrLf)
                .Append(" 原価計算式,  " & vbCrLf)
                .Append(" 見積計算式,  " & vbCrLf)
                .Append(" 印刷まとめ区分,  " & vbCrLf)
                .Append(" 資材区分,  " & vbCrLf)
                .Append(" 施工方法区分,  " & vbCrLf)
                .Append(" 施工方法,  " & vbCrLf)
                .Append(" 施工場所,  " & vbCrLf)
                .Append(" 施工率1,  " & vbCrLf)
                .Append(" 施工率2,  " & vbCrLf)
                .Append(" 施工率3,  " & vbCrLf)
                .Append(" 施工率4,  " & vbCrLf)
                .Append(" 施工率5,  " & vbCrLf)
                .Append(" 施工率6,  " & vbCrLf)
                .Append(" 施工率7,  " & vbCrLf)
                .Append(" 施工率8,  " & vbCrLf)
                .Append(" 施工率9,  " & vbCrLf)
                .Append(" 雑材率,  " & vbCrLf)
                .Append(" その他率,  " & vbCrLf)
                .Append(" 複合単価計算式,  " & vbCrLf)
                .Append(" 複合単価計算式名称,  " & vbCrLf)
                .Append(" 複合原価単価,  " & vbCrLf)
                .Append(" 複合見積単価,  " & vbCrLf)
                .Append(" 主副単価計算式,  " & vbCrLf)
                .Append(" 主副単価計算式名称,  " & vbCrLf)
                .Append(" 主副原価単価,  " & vbCrLf)
                .Append(" 主副見積単価,  " & vbCrLf)
                .Append(" 資材マスタ名称,  " & vbCrLf)
                .Append(" 資材マスタコード,  " & vbCrLf)
                .Append(" ユニークコード,  " & vbCrLf)
                .Append(" 建設物価単価設定位置,  " & vbCrLf)
                .Append(" 建設物価コード,  " & vbCrLf)
                .Append(" 建設物価単価,  " & vbCrLf)
                .Append(" 建設物価ページ,  " & vbCrLf)
                .Append(" 積算資料単価設定位置,  " & vbCrLf)
                .Append(" 積算資料コード,  " & vbCrLf)
                .Append(" 積算資料単価,  " & vbCrLf)
                .Append(" 積算資料ページ,  " & vbCrLf)
                .Append(" メーカー１,  " & vbCrLf)
                .Append(" 受発注コード１,  " & vbCrLf)
                .Append(" 実行予算１,  " & vbCrLf)
                .Append(" 発注コード１,  " & vbCrLf)
                .Append(" メーカー２,  " & vbCrLf)
                .Append(" 受発注コード２,  " & vbCrLf)
                .Append(" 実行予算２,  " & vbCrLf)
                .Append(" 発注コード２,  " & vbCrLf)
                .Append(" メーカー３,  " & vbCrLf)
                .Append(" 受発注コード３,  " & vbCrLf)
                .Append(" 実行予算３,  " & vbCrLf)
                .Append(" 発注コード３,  " & vbCrLf)
                .Append(" 決定発注先,  " & vbCrLf)
                .Append(" 自動発生単価１,  " & vbCrLf)
                .Append(" 自動発生単価２,  " & vbCrLf)
                .Append(" CINETコード,  " & vbCrLf)
                .Append(" 計算指定区分,  " & vbCrLf)
                .Append(" 単価変更区分,  " & vbCrLf)
                '追加
                .Append(" 配管呼び径,  " & vbCrLf)
                .Append(" 配管仕様,  " & vbCrLf)
                .Append(" 配管寸法1,  " & vbCrLf)
                .Append(" 配管寸法2,  " & vbCrLf)
                .Append(" 配管寸法3,  " & vbCrLf)
                ' 一本の長さ sits right after the piping columns here, as it does in CreateInsertSQL.
                .Append(" 一本の長さ,  " & vbCrLf)
                ' Both the registration date and the update date become the server's current time,
                ' not the dates held on the source rows.
                .Append(" GETDATE() 登録日,  " & vbCrLf)
                .Append(" GETDATE() 更新日,  " & vbCrLf)
                ' The machine name is written into both the registering-user and updating-user
                ' columns.
                .Append("	@Machine,       " & vbCrLf)
                ' The same parameter is used twice, so the registering user and the updating user
                ' of each copy are equal.
                .Append("	@Machine,       " & vbCrLf)
                ' The delete flag is copied unchanged, so rows flagged in the source are still
                ' flagged in the copy.
                .Append(" 削除フラグ  " & vbCrLf)
                ' Only the table in this FROM clause is read. Nothing is joined in, so every value
                ' comes from the source row or from the parameters and GETDATE.
                .Append("  FROM   Re見積明細データ " & vbCrLf)
                ' Rows already held under @DMitsumoriNo are not removed first. The result is the
                ' number of rows copied, which is zero when the source estimate has no rows.
                .Append(" WHERE   Re見積明細データ.見積番号 = @SMitsumoriNo " & vbCrLf)
            End With

            ' The statement text is the same on every call. The source, destination and machine
            ' values enter only through parameters.
            Return sql.ToString
        End Function
#End Region

    End Class

End Namespace
