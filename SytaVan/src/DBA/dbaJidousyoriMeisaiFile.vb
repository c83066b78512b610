Imports System.Text
Imports System.Data.SqlClient
Imports MelleRa.DBA.Helper
Imports EvmeFen.Converter

Namespace DBA
	''' <summary>
	''' 自動処理明細ファイル テーブルのデータベース アクセス クラスです｡
	''' </summary>
	Public Class dbaJidousyoriMeisaiFile
		Inherits MelleRa.DBA.DataAccessBase

#Region "一覧用データの取得"
		''' <summary>
		''' データの取得を行います｡
		''' </summary>
		Public Function SelectListData( _
			   ByVal strSetMeisai As String, ByVal strGyoNo As String) As DataTable

			'SQL作成
			Dim ds As DataSet = Nothing
			' Both parameters are created on every call, even when CreateListDataSQL leaves one of
			' its filters out of the text. The command can therefore carry a parameter whose name
			' its SQL never mentions.
			Dim paramCol(1) As IDataParameter
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)

			' The SQL text and the parameter array are built separately. The placeholders written
			' by CreateListDataSQL must keep exactly the names "@MeisaiTsunagiKbn" and "@GyoNo"
			' used above, because parameters are matched by name and not by position. The same
			' connection arguments are used by every method in this class that opens its own
			' connection.
			ds = ExecuteDataset( _
				  GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
				  CommandType.Text, _
				  CreateListDataSQL(strSetMeisai, strGyoNo), _
				  paramCol)

			'該当データなし
			If (IsNothing(ds)) OrElse (IsNothing(ds.Tables(0))) OrElse _
			   (ds.Tables(0).Rows.Count = 0) Then
				' When nothing matches, callers get Nothing rather than an empty DataTable. Any
				' caller that binds or loops over the result must test for Nothing first.
				Return Nothing
			End If

			' The SELECT yields a single result set, so the first table holds every matching row,
			' already sorted by 明細つなぎ区分 and then 行番号.
			Return ds.Tables(0)
		End Function
		''' <summary>
		''' データの取得用SQLの作成を行います｡
		''' </summary>
		Private Function CreateListDataSQL( _
		  ByVal strSetMeisai As String, ByVal strGyoNo As String) As String

			' The statement is assembled piece by piece. The WHERE clause grows only for the
			' filters whose arguments are non-empty, so the text differs from call to call.
			Dim strSQL As StringBuilder = New StringBuilder()
			With strSQL
				.Append("Select " + vbNewLine)
				.Append(vbTab + "*    " + vbNewLine)
				.Append("From " + vbNewLine)
				.Append(vbTab + "自動処理明細ファイル " + vbNewLine)
				.Append("Where " + vbNewLine)
				' This condition is always present, so each optional filter below can start with
				' AND without checking whether a WHERE already exists. It also leaves out rows
				' whose 明細つなぎ区分 is an empty string. Rows where it is NULL are left out too,
				' because NULL <> '' is never true in SQL.
				.Append(vbTab + "明細つなぎ区分 <> '' " + vbNewLine)
				' The group filter is added only for a non-empty argument. In VB, a Nothing string
				' also equals "", so Nothing counts as empty. Example: strSetMeisai "A" with
				' strGyoNo "" gives "明細つなぎ区分 <> '' And 明細つなぎ区分 = @MeisaiTsunagiKbn" and no
				' row-number condition, so every row of group A comes back.
				If strSetMeisai <> "" Then
					.Append("And " + vbNewLine)
					.Append(vbTab + "明細つなぎ区分 = @MeisaiTsunagiKbn " + vbNewLine)
				End If
				' An empty strGyoNo adds no row-number condition. With both arguments empty, the
				' query returns every row of the table whose 明細つなぎ区分 is non-empty. With both
				' filled in, it narrows to the single key pair.
				If strGyoNo <> "" Then
					.Append("And " + vbNewLine)
					.Append(vbTab + "行番号 = @GyoNo " + vbNewLine)
				End If
				' This ordering fixes the row order seen by list callers. It also decides which
				' row SelectUserData turns into an entity when several rows match.
				.Append("Order By " + vbNewLine)
				.Append(vbTab + "明細つなぎ区分,行番号  " + vbNewLine)
			End With

			' The returned text contains only parameter placeholders, never the argument values
			' themselves.
			Return strSQL.ToString
		End Function
#End Region

#Region "詳細データの取得"
		''' <summary>
		''' データの取得を行います｡
		''' </summary>
		Public Function SelectUserData( _
		  ByVal strSetMeisai As String, ByVal strGyoNo As String) _
		  As SytaVan.Entity.entityJidousyoriMeisaiFile

			' This method fetches rows the same way as SelectListData, but it hands back a single
			' entity built from the first row instead of the table.
			Dim ds As DataSet = Nothing
			Dim paramCol(1) As IDataParameter
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)

			' It reuses the list query rather than a single-row query, so the same optional
			' filtering applies. An empty strGyoNo can therefore match many rows, not just one.
			ds = ExecuteDataset( _
					  GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
					  CommandType.Text, _
					  CreateListDataSQL(strSetMeisai, strGyoNo), _
					  paramCol)

			'該当データなし
			If (IsNothing(ds)) OrElse (IsNothing(ds.Tables(0))) OrElse _
			   (ds.Tables(0).Rows.Count = 0) Then
				' Nothing signals that no row was found. Callers must check for it before reading
				' any entity property.
				Return Nothing
			End If

			' Only the first row of the ordered result is converted. Example: strSetMeisai "A"
			' with strGyoNo "" returns the entity for the lowest 行番号 in group A, and the other
			' rows of the group are ignored.
			Return ConvertDataSetToEntity(ds.Tables(0))
		End Function
		''' <summary>
		''' データセットからエンティティクラスへのデータの設定を行います｡
		''' </summary>
		Private Function ConvertDataSetToEntity( _
		  ByVal dt As DataTable) As SytaVan.Entity.entityJidousyoriMeisaiFile

			' Properties that are not assigned below keep whatever value a freshly created entity
			' starts with. This applies to the two dates when their columns are NULL, and to
			' OldIchi, which is never read from the row.
			Dim returnValue As New SytaVan.Entity.entityJidousyoriMeisaiFile

			With returnValue
				' Only the first row is read, so the table must hold at least one row.
				' SelectUserData checks this before calling. With an empty table, Rows(0) would
				' throw.
				Dim dr As DataRow = dt.Rows(0)
					' Every column is looked up by name, so renaming or dropping a column in the
					' table makes dr.Item throw instead of leaving the property untouched. Each
					' read goes through ConvNullToString with a second argument: "" for text
					' columns and "0" for the columns annotated Integer or Decimal.
					.MeisaiTsunagiKbn = ConvNullToString(dr.Item("明細つなぎ区分"), "") 'Integer
					' 行番号 gets "0" as its second argument, while 明細つなぎ区分 above gets "". The two
					' key columns are therefore handled differently when a value is NULL.
					.GyoNo = ConvNullToString(dr.Item("行番号"), "0") 'Integer
					.MeisaiKubun = ConvNullToString(dr.Item("明細区分"), "")
					.OyakoKubun = ConvNullToString(dr.Item("親子区分"), "")
					.CyubunruiCode = ConvNullToString(dr.Item("中分類コード"), "")
					.CyubunruiName = ConvNullToString(dr.Item("中分類名称"), "")
					.DaibunruiCode = ConvNullToString(dr.Item("大分類コード"), "")
					.DaibunruiName = ConvNullToString(dr.Item("大分類名称"), "")
					.FukugoTankaKubun = ConvNullToString(dr.Item("複合単価区分"), "")
					.HinmeiCode = ConvNullToString(dr.Item("品名コード"), "")
					.HinmokuName = ConvNullToString(dr.Item("品目名称"), "")
					.KikakuCode = ConvNullToString(dr.Item("規格コード"), "")
					.KikakuName = ConvNullToString(dr.Item("規格名称"), "")
					.TaniName = ConvNullToString(dr.Item("単位名称"), "")
					' From here, the quantity, rate, price and amount columns use "0" as the
					' second argument. The code-like and method columns interleaved with them use
					' "".
					.HiroiSu = ConvNullToString(dr.Item("拾出数量"), "0") 'Decimal
					.GenkaSuHokyu = ConvNullToString(dr.Item("原価数量補給率"), "0") 'Decimal
					.GenkaSuHasuKeta = ConvNullToString(dr.Item("原価数量端数調整桁"), "")
					.GenkaSuCyosei = ConvNullToString(dr.Item("原価数量端数調整方法"), "")
					.GenkaSu = ConvNullToString(dr.Item("原価数量"), "0") 'Decimal
					.MitsumoriHokyu = ConvNullToString(dr.Item("見積数量補給率"), "0") 'Decimal
					.MitsumoriSuHasuKeta = ConvNullToString(dr.Item("見積数量端数調整桁"), "")
					.MitsumoriSuCyosei = ConvNullToString(dr.Item("見積数量端数調整方法"), "")
					.MitsumoriSu = ConvNullToString(dr.Item("見積数量"), "0") 'Decimal
					.KijyunTanka = ConvNullToString(dr.Item("基準単価"), "0") 'Decimal
					.Teika = ConvNullToString(dr.Item("定価"), "0") 'Decimal
					.GenkaKake = ConvNullToString(dr.Item("原価掛率"), "0") 'Decimal
					.GenkaHasuKeta = ConvNullToString(dr.Item("原価端数調整桁"), "")
					.GenkaHasuCyosei = ConvNullToString(dr.Item("原価端数調整方法"), "")
					.GenkaTanka = ConvNullToString(dr.Item("原価単価"), "0") 'Decimal
					.GenkaKingaku = ConvNullToString(dr.Item("原価金額"), "0") 'Decimal
					.MitsumoriKake = ConvNullToString(dr.Item("見積掛率"), "0") 'Decimal
					.MitsumoriHasuKeta = ConvNullToString(dr.Item("見積端数調整桁"), "")
					.MitsumoriHasuCyosei = ConvNullToString(dr.Item("見積端数調整方法"), "")
					.MitsumoriTanka = ConvNullToString(dr.Item("見積単価"), "0") 'Decimal
					.MitsumoriKingaku = ConvNullToString(dr.Item("見積金額"), "0") 'Decimal
					' The three labour groups repeat one pattern: a code, its name, and a 歩掛 value
					' with "0" as the second argument. Any column added to a group has to be added
					' in the same way for all three.
					.RoumuKubun1 = ConvNullToString(dr.Item("労務区分1"), "")
					.RoumuKubun1Name = ConvNullToString(dr.Item("労務区分名称1"), "")
					.Bugakari1 = ConvNullToString(dr.Item("歩掛1"), "0") 'Decimal
					.RoumuKubun2 = ConvNullToString(dr.Item("労務区分2"), "")
					.RoumuKubun2Name = ConvNullToString(dr.Item("労務区分名称2"), "")
					.Bugakari2 = ConvNullToString(dr.Item("歩掛2"), "0") 'Decimal
					.RoumuKubun3 = ConvNullToString(dr.Item("労務区分3"), "")
					.RoumuKubun3Name = ConvNullToString(dr.Item("労務区分名称3"), "")
					.Bugakari3 = ConvNullToString(dr.Item("歩掛3"), "0") 'Decimal
					.Biko1 = ConvNullToString(dr.Item("備考1"), "")
					.Biko2 = ConvNullToString(dr.Item("備考2"), "")
					.GenkaKeisan = ConvNullToString(dr.Item("原価計算式"), "")
					.MitsumoriKeisan = ConvNullToString(dr.Item("見積計算式"), "")
					.InsatuMatomeKubun = ConvNullToString(dr.Item("印刷まとめ区分"), "")
					.ShizaiKubun = ConvNullToString(dr.Item("資材区分"), "")
					.SekouHouhouKubun = ConvNullToString(dr.Item("施工方法区分"), "")
					.SekouHouhou = ConvNullToString(dr.Item("施工方法"), "")
					.SekouBasyo = ConvNullToString(dr.Item("施工場所"), "")
					' The nine 施工率 columns and the two rate columns after them all use "0" as the
					' second argument, just like the other Decimal columns.
					.SekouRitsu1 = ConvNullToString(dr.Item("施工率1"), "0") 'Decimal
					.SekouRitsu2 = ConvNullToString(dr.Item("施工率2"), "0") 'Decimal
					.SekouRitsu3 = ConvNullToString(dr.Item("施工率3"), "0") 'Decimal
					.SekouRitsu4 = ConvNullToString(dr.Item("施工率4"), "0") 'Decimal
					.SekouRitsu5 = ConvNullToString(dr.Item("施工率5"), "0") 'Decimal
					.SekouRitsu6 = ConvNullToString(dr.Item("施工率6"), "0") 'Decimal
					.SekouRitsu7 = ConvNullToString(dr.Item("施工率7"), "0") 'Decimal
					.SekouRitsu8 = ConvNullToString(dr.Item("施工率8"), "0") 'Decimal
					.SekouRitsu9 = ConvNullToString(dr.Item("施工率9"), "0") 'Decimal
					.ZatsuzaiRitsu = ConvNullToString(dr.Item("雑材率"), "0") 'Decimal
					.SonotaRitsu = ConvNullToString(dr.Item("その他率"), "0") 'Decimal
					.FukugoTankaKeisan = ConvNullToString(dr.Item("複合単価計算式"), "")
					.FukugoTankaKeisanName = ConvNullToString(dr.Item("複合単価計算式名称"), "")
					' The composite and main/sub price pairs each store a formula, its name, and
					' the cost and estimate unit prices. Only the two prices use "0".
					.FukugoGenkaTanka = ConvNullToString(dr.Item("複合原価単価"), "0") 'Decimal
					.FukugoMitsumoriTanka = ConvNullToString(dr.Item("複合見積単価"), "0") 'Decimal
					.SyufukuTankaKeisan = ConvNullToString(dr.Item("主副単価計算式"), "")
					.SyufukuTankaKeisanName = ConvNullToString(dr.Item("主副単価計算式名称"), "")
					.SyufukuGenkaTanka = ConvNullToString(dr.Item("主副原価単価"), "0") 'Decimal
					.SyufukuMitsumoriTanka = ConvNullToString(dr.Item("主副見積単価"), "0") 'Decimal
					.ShizaiMasterMeisyo = ConvNullToString(dr.Item("資材マスタ名称"), "")
					.ShizaiMasterCode = ConvNullToString(dr.Item("資材マスタコード"), "")
					.UniqueCode = ConvNullToString(dr.Item("ユニークコード"), "")

					' This block covers the price-source, maker/order and piping columns. It
					' follows the same pattern: "0" for the columns annotated Decimal, "" for the
					' rest.
					.KensetsuBukkaIchi = ConvNullToString(dr.Item("建設物価単価設定位置"), "")
					.KensetsuBukkaCode = ConvNullToString(dr.Item("建設物価コード"), "")
					.KensetsuBukkaTanka = ConvNullToString(dr.Item("建設物価単価"), "0") 'Decimal
					.KensetsuBukkaPage = ConvNullToString(dr.Item("建設物価ページ"), "")
					.SekisanShiryoIchi = ConvNullToString(dr.Item("積算資料単価設定位置"), "")
					.SekisanShiryoCode = ConvNullToString(dr.Item("積算資料コード"), "")
					.SekisanShiryoTanka = ConvNullToString(dr.Item("積算資料単価"), "0") 'Decimal
					.SekisanShiryoPage = ConvNullToString(dr.Item("積算資料ページ"), "")
					' The three maker sets 1 to 3 are read in the same order as in
					' CreateInsertSQL. Their column names end in full-width digits, which the
					' lookup must match exactly.
					.Maker1 = ConvNullToString(dr.Item("メーカー１"), "")
					.JyucyusakiCode1 = ConvNullToString(dr.Item("受発注コード１"), "")
					.JikoYosan1 = ConvNullToString(dr.Item("実行予算１"), "0") 'Decimal
					.HacyuCode1 = ConvNullToString(dr.Item("発注コード１"), "")
					.Maker2 = ConvNullToString(dr.Item("メーカー２"), "")
					.JyucyusakiCode2 = ConvNullToString(dr.Item("受発注コード２"), "")
					.JikoYosan2 = ConvNullToString(dr.Item("実行予算２"), "0") 'Decimal
					.HacyuCode2 = ConvNullToString(dr.Item("発注コード２"), "")
					.Maker3 = ConvNullToString(dr.Item("メーカー３"), "")
					.JyucyusakiCode3 = ConvNullToString(dr.Item("受発注コード３"), "")
					.JikoYosan3 = ConvNullToString(dr.Item("実行予算３"), "0") 'Decimal
					.HacyuCode3 = ConvNullToString(dr.Item("発注コード３"), "")
					.KetsuteiHacyusaki = ConvNullToString(dr.Item("決定発注先"), "")
					.JidouHacyuTanka1 = ConvNullToString(dr.Item("自動発生単価１"), "0") 'Decimal
					.JidouHacyuTanka2 = ConvNullToString(dr.Item("自動発生単価２"), "0") 'Decimal
					.CINetCode = ConvNullToString(dr.Item("CINETコード"), "")
					.KeisanShiteiKubun = ConvNullToString(dr.Item("計算指定区分"), "")
					' 単価変更区分 is read with "0" even though its name suggests a category. The Insert
					' and Update SQL write it back unchanged.
					.TankaHenkoKubun = ConvNullToString(dr.Item("単価変更区分"), "0") 'Decimal
					.HaikanKei = ConvNullToString(dr.Item("配管呼び径"), "")
					.HaikanShiyo = ConvNullToString(dr.Item("配管仕様"), "")
					.HaikanSunpo1 = ConvNullToString(dr.Item("配管寸法1"), "0") 'Decimal
					.HaikanSunpo2 = ConvNullToString(dr.Item("配管寸法2"), "0") 'Decimal
					.HaikanSunpo3 = ConvNullToString(dr.Item("配管寸法3"), "0") 'Decimal
					.IpponNagasa = ConvNullToString(dr.Item("一本の長さ"), "0") 'Decimal
					' These four columns are not annotated, but they also use "0" as their second
					' argument.
					.Hassei = ConvNullToString(dr.Item("発生"), "0")
					.HinmokuKurigi = ConvNullToString(dr.Item("品目区切り"), "0")
					.MarumecyoseiIchi = ConvNullToString(dr.Item("丸め調整位置"), "0")
					.JousyokeiIchi = ConvNullToString(dr.Item("上小計位置"), "0")
					' The registration date is assigned only when the column is not DBNull. It is
					' formatted as yyyy/MM/dd, so any time-of-day part of the stored value is
					' dropped. When the column is NULL, the property keeps its initial value, and
					' Insert/Update then send DBNull if that value equals Nothing.
					If IsDBNull(dr.Item("登録日")) = False Then
						.TorokuBi = ConvDateToString(dr.Item("登録日"), "yyyy/MM/dd", Nothing)		'Date
					End If
					' The update date follows the same rule: it is formatted to year, month and
					' day only when present, and left untouched when NULL.
					If IsDBNull(dr.Item("更新日")) = False Then
						.KoshinBi = ConvDateToString(dr.Item("更新日"), "yyyy/MM/dd", Nothing)		'Date
					End If
					' User columns that are NULL come back as "".
					.TorokuUser = ConvNullToString(dr.Item("登録ユーザ"), "")
					.KoshinUser = ConvNullToString(dr.Item("更新ユーザ"), "")
					' The delete flag becomes an integer through these branches: DBNull gives 0, a
					' value equal to "False" gives 0, and a value equal to "True" gives 1.
					' Anything else also gives 1. Only NULL or "False" therefore produce 0.
					If IsDBNull(dr.Item("削除フラグ")) = True Then
						.DelFlg = 0
					ElseIf dr.Item("削除フラグ") = "False" Then
						.DelFlg = 0
					ElseIf dr.Item("削除フラグ") = "True" Then
						.DelFlg = 1
					Else
						' Any value that matched neither "False" nor "True" falls through to 1, so
						' it counts the same as a set flag.
						.DelFlg = 1
					End If
			End With

			' The entity holds string and integer values copied from one DataRow. It keeps no
			' reference to the DataTable.
			Return returnValue
		End Function
#End Region

#Region "データの登録"

		''' <summary>
		''' データの登録を行います｡
		''' </summary>
		''' <param name="entity">登録するデータ</param>
		Public Function Insert(ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' This value is returned only when the whole sequence succeeds. Any failure is
			' rethrown below, so the caller never sees a partial result.
			Dim returnValue As Integer = 0
			Dim cn As System.Data.IDbConnection
			' This method owns the connection it gets here. It opens the connection and disposes
			' of it in Finally, unlike the overload that takes a transaction.
			cn = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
			Dim tran As System.Data.IDbTransaction = Nothing

			Try
				' Opening happens inside Try, so a failed open still reaches Finally and disposes
				' of cn. Because tran is still Nothing at that point, no rollback is tried.
				cn.Open()
				' The ReadCommitted isolation level applies only to this single-row insert. The
				' transaction exists so that the commit or rollback decision stays in this method.
				tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

				' The insert runs through the transactional overload. That overload neither
				' commits nor rolls back, so the decision here is the only one.
				returnValue = Insert(tran, entity)

				' The commit is reached only when the insert returned without an exception.
				tran.Commit()

			Catch ex As Exception
				' The Nothing check is needed because the exception may come from cn.Open or
				' BeginTransaction, before any transaction exists.
				If Not IsNothing(tran) Then
					tran.Rollback()
				End If
				' A bare Throw re-raises the same exception with its original stack trace. Callers
				' see the database error itself after the rollback, not a wrapped one.
				Throw
			Finally
				' The transaction is disposed before the connection, on both success and failure.
				If Not IsNothing(tran) Then
					tran.Dispose()
				End If
				If Not IsNothing(cn) Then
					cn.Dispose()
				End If
			End Try

			' The value returned is whatever ExecuteNonQuery reported for the insert.
			Return returnValue
		End Function

		''' <summary>
		''' データの登録を行います｡
		''' </summary>
		''' <param name="tran">トランザクション</param>
		''' <param name="entity">エンティティクラス</param>
		Public Function Insert(ByVal tran As System.Data.IDbTransaction, _
		  ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' This overload works inside a transaction owned by the caller and never commits or
			' rolls it back. That lets several calls, for example Delete followed by several
			' Inserts, succeed or fail together. The array has 118 slots, indexes 0 to 117, and
			' parameters are matched by name, so their position need not follow the column order
			' in the SQL.
			Dim paramCol(117) As IDataParameter
			' Both key values come from the entity. Inserting a key pair that already exists is
			' left to the database to accept or reject.
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			paramCol(3) = CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
			paramCol(4) = CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
			paramCol(5) = CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
			paramCol(6) = CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
			paramCol(7) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
			paramCol(8) = CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
			paramCol(9) = CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
			paramCol(10) = CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
			paramCol(11) = CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
			paramCol(12) = CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
			paramCol(13) = CreateHasSettedParameter("@KikakuName", entity.KikakuName)
			paramCol(14) = CreateHasSettedParameter("@TaniName", entity.TaniName)
			' Numeric columns are passed as the entity property values. Any conversion to the
			' column type happens in the parameter or on the database side, not here.
			paramCol(15) = CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
			paramCol(16) = CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
			paramCol(17) = CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
			paramCol(18) = CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
			paramCol(19) = CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
			paramCol(20) = CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
			paramCol(21) = CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
			paramCol(22) = CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
			paramCol(23) = CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
			paramCol(24) = CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
			paramCol(25) = CreateHasSettedParameter("@Teika", entity.Teika)
			paramCol(26) = CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
			paramCol(27) = CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
			paramCol(28) = CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
			paramCol(29) = CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
			paramCol(30) = CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
			paramCol(31) = CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
			paramCol(32) = CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
			paramCol(33) = CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
			paramCol(34) = CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
			paramCol(35) = CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
			paramCol(36) = CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
			paramCol(37) = CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
			paramCol(38) = CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
			paramCol(39) = CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
			paramCol(40) = CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
			paramCol(41) = CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
			paramCol(42) = CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
			paramCol(43) = CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
			paramCol(44) = CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
			paramCol(45) = CreateHasSettedParameter("@Biko1", entity.Biko1)
			paramCol(46) = CreateHasSettedParameter("@Biko2", entity.Biko2)
			paramCol(47) = CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
			paramCol(48) = CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
			paramCol(49) = CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
			paramCol(50) = CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
			paramCol(51) = CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
			paramCol(52) = CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
			paramCol(53) = CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
			paramCol(54) = CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
			paramCol(55) = CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
			paramCol(56) = CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
			paramCol(57) = CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
			paramCol(58) = CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
			paramCol(59) = CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
			paramCol(60) = CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
			paramCol(61) = CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
			paramCol(62) = CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
			paramCol(63) = CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
			paramCol(64) = CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
			paramCol(65) = CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
			paramCol(66) = CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
			paramCol(67) = CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
			paramCol(68) = CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
			paramCol(69) = CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
			paramCol(70) = CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
			paramCol(71) = CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
			paramCol(72) = CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
			paramCol(73) = CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
			paramCol(74) = CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
			paramCol(75) = CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
			paramCol(76) = CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
			paramCol(77) = CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
			paramCol(78) = CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
			paramCol(79) = CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
			paramCol(80) = CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
			paramCol(81) = CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
			paramCol(82) = CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
			paramCol(83) = CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
			paramCol(84) = CreateHasSettedParameter("@Maker1", entity.Maker1)
			paramCol(85) = CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
			paramCol(86) = CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
			paramCol(87) = CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
			paramCol(88) = CreateHasSettedParameter("@Maker2", entity.Maker2)
			paramCol(89) = CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
			paramCol(90) = CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
			paramCol(91) = CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
			paramCol(92) = CreateHasSettedParameter("@Maker3", entity.Maker3)
			paramCol(93) = CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
			paramCol(94) = CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
			' The three maker, order-code and budget sets are filled in the same order as the
			' columns in CreateInsertSQL. Binding is by name, though, so only the names must
			' match.
			paramCol(95) = CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
			paramCol(96) = CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
			paramCol(97) = CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
			paramCol(98) = CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
			paramCol(99) = CreateHasSettedParameter("@CINetCode", entity.CINetCode)
			paramCol(100) = CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
			paramCol(101) = CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
			paramCol(102) = CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
			paramCol(103) = CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
			paramCol(104) = CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
			paramCol(105) = CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
			paramCol(106) = CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
			paramCol(107) = CreateHasSettedParameter("@Hassei", entity.Hassei)
			paramCol(108) = CreateHasSettedParameter("@HinmokuKurigi", entity.HinmokuKurigi)
			paramCol(109) = CreateHasSettedParameter("@MarumecyoseiIchi", entity.MarumecyoseiIchi)
			' IpponNagasa sits at index 111 here, after JousyokeiIchi, while in the SQL lists it
			' comes before @Hassei. This works only because parameters are bound by name.
			paramCol(110) = CreateHasSettedParameter("@JousyokeiIchi", entity.JousyokeiIchi)
			paramCol(111) = CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
			' When TorokuBi equals Nothing, DBNull is sent and the column is stored as NULL,
			' instead of handing the database a value it cannot convert. If the property is a
			' String, an empty string also equals Nothing in VB and takes this branch.
			If entity.TorokuBi = Nothing Then
				paramCol(112) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
			Else
				paramCol(112) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
			End If
			' The update date gets the same treatment: an unset value is stored as NULL.
			If entity.KoshinBi = Nothing Then
				paramCol(113) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
			Else
				paramCol(113) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
			End If
			paramCol(114) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			paramCol(115) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
			' The delete flag goes out as the entity holds it. ConvertDataSetToEntity only ever
			' produces 0 or 1 for it.
			paramCol(116) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)
			paramCol(117) = CreateHasSettedParameter("@OldIchi", entity.OldIchi)

			' The statement runs on the caller's transaction and connection. The returned value is
			' whatever ExecuteNonQuery reports.
			Return ExecuteNonQuery( _
			   tran, _
			   CommandType.Text, _
			   CreateInsertSQL(), _
			   paramCol)

		End Function
		''' <summary>
		''' データ登録用SQLの作成を行います｡
		''' </summary>
		Private Function CreateInsertSQL() As String

			' The column list and the VALUES list pair up by position. A new column needs an entry
			' at the same place in both lists, plus a matching parameter in both Insert overloads'
			' data and in the Update code.
			Dim strSQL As StringBuilder = New StringBuilder()
			With strSQL
				' The target table name is fixed, and this method takes no arguments, so the text
				' is identical on every call.
				.Append("INSERT INTO 自動処理明細ファイル " + vbNewLine)
				.Append("( " + vbNewLine)
				.Append(" 明細つなぎ区分,  " + vbNewLine)
				.Append(" 行番号,  " + vbNewLine)
				.Append(" 明細区分,  " + vbNewLine)
				.Append(" 親子区分,  " + vbNewLine)
				.Append(" 中分類コード,  " + vbNewLine)
				.Append(" 中分類名称,  " + vbNewLine)
				.Append(" 大分類コード,  " + vbNewLine)
				.Append(" 大分類名称,  " + vbNewLine)
				.Append(" 複合単価区分,  " + vbNewLine)
				.Append(" 品名コード,  " + vbNewLine)
				.Append(" 品目名称,  " + vbNewLine)
				.Append(" 規格コード,  " + vbNewLine)
				.Append(" 規格名称,  " + vbNewLine)
				.Append(" 単位名称,  " + vbNewLine)
				' 拾出数量 and the quantity, rate and price columns after it line up with the @HiroiSu
				' through @MitsumoriKingaku placeholders in the same order in VALUES.
				.Append(" 拾出数量,  " + vbNewLine)
				.Append(" 原価数量補給率,  " + vbNewLine)
				.Append(" 原価数量端数調整桁,  " + vbNewLine)
				.Append(" 原価数量端数調整方法,  " + vbNewLine)
				.Append(" 原価数量,  " + vbNewLine)
				.Append(" 見積数量補給率,  " + vbNewLine)
				.Append(" 見積数量端数調整桁,  " + vbNewLine)
				.Append(" 見積数量端数調整方法,  " + vbNewLine)
				.Append(" 見積数量,  " + vbNewLine)
				.Append(" 基準単価,  " + vbNewLine)
				.Append(" 定価,  " + vbNewLine)
				.Append(" 原価掛率,  " + vbNewLine)
				.Append(" 原価端数調整桁,  " + vbNewLine)
				.Append(" 原価端数調整方法,  " + vbNewLine)
				.Append(" 原価単価,  " + vbNewLine)
				.Append(" 原価金額,  " + vbNewLine)
				.Append(" 見積掛率,  " + vbNewLine)
				.Append(" 見積端数調整桁,  " + vbNewLine)
				.Append(" 見積端数調整方法,  " + vbNewLine)
				.Append(" 見積単価,  " + vbNewLine)
				.Append(" 見積金額,  " + vbNewLine)
				.Append(" 労務区分1,  " + vbNewLine)
				.Append(" 労務区分名称1,  " + vbNewLine)
				.Append(" 歩掛1,  " + vbNewLine)
				.Append(" 労務区分2,  " + vbNewLine)
				.Append(" 労務区分名称2,  " + vbNewLine)
				.Append(" 歩掛2,  " + vbNewLine)
				.Append(" 労務区分3,  " + vbNewLine)
				.Append(" 労務区分名称3,  " + vbNewLine)
				.Append(" 歩掛3,  " + vbNewLine)
				.Append(" 備考1,  " + vbNewLine)
				.Append(" 備考2,  " + vbNewLine)
				.Append(" 原価計算式,  " + vbNewLine)
				.Append(" 見積計算式,  " + vbNewLine)
				.Append(" 印刷まとめ区分,  " + vbNewLine)
				.Append(" 資材区分,  " + vbNewLine)
				.Append(" 施工方法区分,  " + vbNewLine)
				.Append(" 施工方法,  " + vbNewLine)
				.Append(" 施工場所,  " + vbNewLine)
				.Append(" 施工率1,  " + vbNewLine)
				.Append(" 施工率2,  " + vbNewLine)
				.Append(" 施工率3,  " + vbNewLine)
				.Append(" 施工率4,  " + vbNewLine)
				.Append(" 施工率5,  " + vbNewLine)
				.Append(" 施工率6,  " + vbNewLine)
				.Append(" 施工率7,  " + vbNewLine)
				.Append(" 施工率8,  " + vbNewLine)
				.Append(" 施工率9,  " + vbNewLine)
				.Append(" 雑材率,  " + vbNewLine)
				.Append(" その他率,  " + vbNewLine)
				.Append(" 複合単価計算式,  " + vbNewLine)
				.Append(" 複合単価計算式名称,  " + vbNewLine)
				.Append(" 複合原価単価,  " + vbNewLine)
				.Append(" 複合見積単価,  " + vbNewLine)
				.Append(" 主副単価計算式,  " + vbNewLine)
				.Append(" 主副単価計算式名称,  " + vbNewLine)
				.Append(" 主副原価単価,  " + vbNewLine)
				.Append(" 主副見積単価,  " + vbNewLine)
				' These three lines use one trailing space where the others use two. SQL ignores
				' the difference.
				.Append(" 資材マスタ名称, " + vbNewLine)
				.Append(" 資材マスタコード, " + vbNewLine)
				.Append(" ユニークコード, " + vbNewLine)
				.Append(" 建設物価単価設定位置,  " + vbNewLine)
				.Append(" 建設物価コード,  " + vbNewLine)
				.Append(" 建設物価単価,  " + vbNewLine)
				.Append(" 建設物価ページ,  " + vbNewLine)
				.Append(" 積算資料単価設定位置,  " + vbNewLine)
				.Append(" 積算資料コード,  " + vbNewLine)
				.Append(" 積算資料単価,  " + vbNewLine)
				.Append(" 積算資料ページ,  " + vbNewLine)
				.Append(" メーカー１,  " + vbNewLine)
				.Append(" 受発注コード１,  " + vbNewLine)
				.Append(" 実行予算１,  " + vbNewLine)
				.Append(" 発注コード１,  " + vbNewLine)
				.Append(" メーカー２,  " + vbNewLine)
				.Append(" 受発注コード２,  " + vbNewLine)
				.Append(" 実行予算２,  " + vbNewLine)
				.Append(" 発注コード２,  " + vbNewLine)
				.Append(" メーカー３,  " + vbNewLine)
				.Append(" 受発注コード３,  " + vbNewLine)
				.Append(" 実行予算３,  " + vbNewLine)
				.Append(" 発注コード３,  " + vbNewLine)
				.Append(" 決定発注先,  " + vbNewLine)
				.Append(" 自動発生単価１,  " + vbNewLine)
				.Append(" 自動発生単価２,  " + vbNewLine)
				' The column name CINETコード pairs with @CINetCode. Only the parameter name has to
				' match the Insert overload exactly.
				.Append(" CINETコード,  " + vbNewLine)
				.Append(" 計算指定区分,  " + vbNewLine)
				.Append(" 単価変更区分,  " + vbNewLine)
				.Append(" 配管呼び径,  " + vbNewLine)
				.Append(" 配管仕様,  " + vbNewLine)
				.Append(" 配管寸法1,  " + vbNewLine)
				.Append(" 配管寸法2,  " + vbNewLine)
				.Append(" 配管寸法3,  " + vbNewLine)
				' 一本の長さ follows 配管寸法3 here, and @IpponNagasa follows @HaikanSunpo3 in VALUES. The
				' two lists agree even though the parameter array orders things differently.
				.Append(" 一本の長さ,  " + vbNewLine)
				.Append(" 発生,  " + vbNewLine)
				.Append(" 品目区切り,  " + vbNewLine)
				.Append(" 丸め調整位置,  " + vbNewLine)
				.Append(" 上小計位置,  " + vbNewLine)
				.Append(" 登録日,  " + vbNewLine)
				.Append(" 更新日,  " + vbNewLine)
				.Append(" 登録ユーザ,  " + vbNewLine)
				.Append(" 更新ユーザ,  " + vbNewLine)
				' The last column has no trailing comma. Adding a column after it means adding a
				' comma here as well.
				.Append(" 削除フラグ  " + vbNewLine)
				.Append(") " + vbNewLine)
				' From this point the placeholders are listed in the same order as the columns
				' above.
				.Append("VALUES " + vbNewLine)
				.Append("( " + vbNewLine)
				' Each placeholder must exist in paramCol under the same name, or the statement
				' fails when executed.
				.Append(" @MeisaiTsunagiKbn,  " + vbNewLine)
				.Append(" @GyoNo,  " + vbNewLine)
				.Append(" @MeisaiKubun,  " + vbNewLine)
				.Append(" @OyakoKubun,  " + vbNewLine)
				.Append(" @CyubunruiCode,  " + vbNewLine)
				.Append(" @CyubunruiName,  " + vbNewLine)
				.Append(" @DaibunruiCode,  " + vbNewLine)
				.Append(" @DaibunruiName,  " + vbNewLine)
				.Append(" @FukugoTankaKubun,  " + vbNewLine)
				.Append(" @HinmeiCode,  " + vbNewLine)
				.Append(" @HinmokuName,  " + vbNewLine)
				.Append(" @KikakuCode,  " + vbNewLine)
				.Append(" @KikakuName,  " + vbNewLine)
				.Append(" @TaniName,  " + vbNewLine)
				.Append(" @HiroiSu,  " + vbNewLine)
				.Append(" @GenkaSuHokyu,  " + vbNewLine)
				.Append(" @GenkaSuHasuKeta,  " + vbNewLine)
				.Append(" @GenkaSuCyosei,  " + vbNewLine)
				.Append(" @GenkaSu,  " + vbNewLine)
				.Append(" @MitsumoriHokyu,  " + vbNewLine)
				.Append(" @MitsumoriSuHasuKeta,  " + vbNewLine)
				.Append(" @MitsumoriSuCyosei,  " + vbNewLine)
				.Append(" @MitsumoriSu,  " + vbNewLine)
				.Append(" @KijyunTanka,  " + vbNewLine)
				.Append(" @Teika,  " + vbNewLine)
				.Append(" @GenkaKake,  " + vbNewLine)
				.Append(" @GenkaHasuKeta,  " + vbNewLine)
				.Append(" @GenkaHasuCyosei,  " + vbNewLine)
				.Append(" @GenkaTanka,  " + vbNewLine)
				.Append(" @GenkaKingaku,  " + vbNewLine)
				.Append(" @MitsumoriKake,  " + vbNewLine)
				.Append(" @MitsumoriHasuKeta,  " + vbNewLine)
				.Append(" @MitsumoriHasuCyosei,  " + vbNewLine)
				.Append(" @MitsumoriTanka,  " + vbNewLine)
				.Append(" @MitsumoriKingaku,  " + vbNewLine)
				.Append(" @RoumuKubun1,  " + vbNewLine)
				.Append(" @RoumuKubun1Name,  " + vbNewLine)
				.Append(" @Bugakari1,  " + vbNewLine)
				.Append(" @RoumuKubun2,  " + vbNewLine)
				.Append(" @RoumuKubun2Name,  " + vbNewLine)
				.Append(" @Bugakari2,  " + vbNewLine)
				.Append(" @RoumuKubun3,  " + vbNewLine)
				.Append(" @RoumuKubun3Name,  " + vbNewLine)
				.Append(" @Bugakari3,  " + vbNewLine)
				.Append(" @Biko1,  " + vbNewLine)
				.Append(" @Biko2,  " + vbNewLine)
				.Append(" @GenkaKeisan,  " + vbNewLine)
				.Append(" @MitsumoriKeisan,  " + vbNewLine)
				.Append(" @InsatuMatomeKubun,  " + vbNewLine)
				.Append(" @ShizaiKubun,  " + vbNewLine)
				.Append(" @SekouHouhouKubun,  " + vbNewLine)
				.Append(" @SekouHouhou,  " + vbNewLine)
				.Append(" @SekouBasyo,  " + vbNewLine)
				.Append(" @SekouRitsu1,  " + vbNewLine)
				.Append(" @SekouRitsu2,  " + vbNewLine)
				.Append(" @SekouRitsu3,  " + vbNewLine)
				.Append(" @SekouRitsu4,  " + vbNewLine)
				.Append(" @SekouRitsu5,  " + vbNewLine)
				.Append(" @SekouRitsu6,  " + vbNewLine)
				.Append(" @SekouRitsu7,  " + vbNewLine)
				.Append(" @SekouRitsu8,  " + vbNewLine)
				.Append(" @SekouRitsu9,  " + vbNewLine)
				.Append(" @ZatsuzaiRitsu,  " + vbNewLine)
				.Append(" @SonotaRitsu,  " + vbNewLine)
				.Append(" @FukugoTankaKeisan,  " + vbNewLine)
				.Append(" @FukugoTankaKeisanName,  " + vbNewLine)
				.Append(" @FukugoGenkaTanka,  " + vbNewLine)
				.Append(" @FukugoMitsumoriTanka,  " + vbNewLine)
				.Append(" @SyufukuTankaKeisan,  " + vbNewLine)
				.Append(" @SyufukuTankaKeisanName,  " + vbNewLine)
				.Append(" @SyufukuGenkaTanka,  " + vbNewLine)
				.Append(" @SyufukuMitsumoriTanka,  " + vbNewLine)
				.Append(" @ShizaiMasterMeisyo, " + vbNewLine)
				.Append(" @ShizaiMasterCode, " + vbNewLine)
				.Append(" @UniqueCode, " + vbNewLine)
				.Append(" @KensetsuBukkaIchi,  " + vbNewLine)
				.Append(" @KensetsuBukkaCode,  " + vbNewLine)
				.Append(" @KensetsuBukkaTanka,  " + vbNewLine)
				.Append(" @KensetsuBukkaPage,  " + vbNewLine)
				.Append(" @SekisanShiryoIchi,  " + vbNewLine)
				.Append(" @SekisanShiryoCode,  " + vbNewLine)
				.Append(" @SekisanShiryoTanka,  " + vbNewLine)
				.Append(" @SekisanShiryoPage,  " + vbNewLine)
				.Append(" @Maker1,  " + vbNewLine)
				.Append(" @JyucyusakiCode1,  " + vbNewLine)
				.Append(" @JikoYosan1,  " + vbNewLine)
				.Append(" @HacyuCode1,  " + vbNewLine)
				.Append(" @Maker2,  " + vbNewLine)
				.Append(" @JyucyusakiCode2,  " + vbNewLine)
				.Append(" @JikoYosan2,  " + vbNewLine)
				.Append(" @HacyuCode2,  " + vbNewLine)
				.Append(" @Maker3,  " + vbNewLine)
				.Append(" @JyucyusakiCode3,  " + vbNewLine)
				.Append(" @JikoYosan3,  " + vbNewLine)
				.Append(" @HacyuCode3,  " + vbNewLine)
				.Append(" @KetsuteiHacyusaki,  " + vbNewLine)
				.Append(" @JidouHacyuTanka1,  " + vbNewLine)
				.Append(" @JidouHacyuTanka2,  " + vbNewLine)
				.Append(" @CINetCode,  " + vbNewLine)
				.Append(" @KeisanShiteiKubun,  " + vbNewLine)
				.Append(" @TankaHenkoKubun,  " + vbNewLine)
				.Append(" @HaikanKei,  " + vbNewLine)
				.Append(" @HaikanShiyo,  " + vbNewLine)
				.Append(" @HaikanSunpo1,  " + vbNewLine)
				.Append(" @HaikanSunpo2,  " + vbNewLine)
				.Append(" @HaikanSunpo3,  " + vbNewLine)
				' This position matches 一本の長さ in the column list, keeping the pairing one-to-one.
				.Append(" @IpponNagasa,  " + vbNewLine)
				.Append(" @Hassei,  " + vbNewLine)
				.Append(" @HinmokuKurigi,  " + vbNewLine)
				.Append(" @MarumecyoseiIchi,  " + vbNewLine)
				.Append(" @JousyokeiIchi,  " + vbNewLine)
				' @TorokuBi and @KoshinBi may carry DBNull, in which case the dates are stored as
				' NULL.
				.Append(" @TorokuBi,  " + vbNewLine)
				.Append(" @KoshinBi,  " + vbNewLine)
				.Append(" @TorokuUser,  " + vbNewLine)
				.Append(" @KoshinUser,  " + vbNewLine)
				' The final value has no trailing comma, mirroring 削除フラグ in the column list.
				.Append(" @DelFlg  " + vbNewLine)
				.Append(") " + vbNewLine)
			End With

			Return strSQL.ToString
		End Function

#End Region

#Region "データの削除"
		''' <summary>
		''' データの削除を行います｡
		''' </summary>
		''' <param name="tran">トランザクション</param>
		''' <param name="entity">エンティティクラス</param>
		Public Function Delete(ByVal tran As System.Data.IDbTransaction, _
		  ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' Only the two key parameters are needed. The rest of the entity is ignored when
			' deleting.
			Dim paramCol(1) As IDataParameter
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)

			' entity.GyoNo is passed to CreateDeleteSQL's Integer parameter to decide whether the
			' row filter goes into the text. @GyoNo is always supplied, even when the text does
			' not use it.
			Return ExecuteNonQuery( _
				   tran, _
				   CommandType.Text, _
				   CreateDeleteSQL(entity.GyoNo), _
				   paramCol)
		End Function
		''' <summary>
		''' データ削除用SQLの作成を行います｡
		''' </summary>
		Private Function CreateDeleteSQL(GyoNo As Integer) As String

			' The WHERE clause always restricts to one 明細つなぎ区分, so this statement never empties
			' the whole table.
			Dim strSQL As StringBuilder = New StringBuilder()
			With strSQL
				.Append("DELETE FROM 自動処理明細ファイル " + vbNewLine)
				.Append("WHERE " + vbNewLine)
				.Append(vbTab + "明細つなぎ区分 = @MeisaiTsunagiKbn " + vbNewLine)
				' A row number of 0 means "the whole group". Example: key "A" with GyoNo 0 deletes
				' every row of group A, while key "A" with GyoNo 3 deletes only row 3 of group A.
				If GyoNo <> 0 Then
					.Append("AND " + vbNewLine)
					.Append(vbTab + "行番号 = @GyoNo " + vbNewLine)
				End If
			End With

			Return strSQL.ToString
		End Function
		''' <summary>
		''' Unlike Delete, this always matches on both keys. With GyoNo 0 it removes only a row
		''' numbered 0, if one exists, and leaves the rest of the group alone. It also runs inside
		''' the caller's transaction.
		''' </summary>
		Public Function Delete2(ByVal tran As System.Data.IDbTransaction, _
			  ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' The parameters are the same two keys used by Delete.
			Dim paramCol(1) As IDataParameter
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)

			' The returned value is whatever ExecuteNonQuery reports. When no row matches both
			' keys, nothing is deleted.
			Return ExecuteNonQuery( _
				   tran, _
				   CommandType.Text, _
				   CreateDeleteSQL2(), _
				   paramCol)
		End Function
		''' <summary>
		''' データ削除用SQLの作成を行います｡
		''' </summary>
		Private Function CreateDeleteSQL2() As String

			' This version has no optional parts, so the text is the same on every call.
			Dim strSQL As StringBuilder = New StringBuilder()
			With strSQL
				.Append("DELETE FROM 自動処理明細ファイル " + vbNewLine)
				.Append("WHERE " + vbNewLine)
				.Append(vbTab + "明細つなぎ区分 = @MeisaiTsunagiKbn " + vbNewLine)
				' The AND condition is unconditional, which is the only difference from
				' CreateDeleteSQL.
				.Append("AND " + vbNewLine)
				.Append(vbTab + "行番号 = @GyoNo " + vbNewLine)
			End With

			Return strSQL.ToString
		End Function

#End Region

#Region "データの更新"
		''' <summary>
		''' データの更新を行います｡
		''' </summary>
		''' <param name="entity">更新するデータ</param>
		Public Function Update(ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' This wrapper follows the same open, begin, delegate, commit or rollback, and dispose
			' sequence as the single-argument Insert.
			Dim returnValue As Integer = 0
			Dim cn As System.Data.IDbConnection
			' Update owns the connection and disposes of it in Finally.
			cn = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
			Dim tran As System.Data.IDbTransaction = Nothing

			Try
				' A failure while opening leaves tran as Nothing, so the Catch block skips the
				' rollback.
				cn.Open()
				tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

				' The update is delegated to the transactional overload and committed here only
				' when that call returns normally.
				returnValue = Update(tran, entity)

				tran.Commit()

			Catch ex As Exception
				If Not IsNothing(tran) Then
					tran.Rollback()
				End If
				' The original exception propagates after rollback, with its stack trace intact.
				Throw
			Finally
				If Not IsNothing(tran) Then
					tran.Dispose()
				End If
				If Not IsNothing(cn) Then
					cn.Dispose()
				End If
			End Try

			' The value is whatever ExecuteNonQuery reported for the update.
			Return returnValue
		End Function

		''' <summary>
		''' データの更新を行います｡
		''' </summary>
		''' <param name="tran">トランザクション</param>
		''' <param name="entity">エンティティクラス</param>
		Public Function Update(ByVal tran As System.Data.IDbTransaction, _
		  ByVal entity As SytaVan.Entity.entityJidousyoriMeisaiFile) As Integer

			' The parameter set is the same as in Insert. The two keys feed the WHERE clause of
			' CreateUpdateSQL instead of SET, so Update can never change a row's 明細つなぎ区分 or 行番号.
			Dim paramCol(117) As IDataParameter
			' These key values choose which row is overwritten. If they match no row, the
			' statement changes nothing.
			paramCol(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			paramCol(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			paramCol(3) = CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
			paramCol(4) = CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
			paramCol(5) = CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
			paramCol(6) = CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
			paramCol(7) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
			paramCol(8) = CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
			paramCol(9) = CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
			paramCol(10) = CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
			paramCol(11) = CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
			paramCol(12) = CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
			paramCol(13) = CreateHasSettedParameter("@KikakuName", entity.KikakuName)
			paramCol(14) = CreateHasSettedParameter("@TaniName", entity.TaniName)
			paramCol(15) = CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
			paramCol(16) = CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
			paramCol(17) = CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
			paramCol(18) = CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
			paramCol(19) = CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
			paramCol(20) = CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
			paramCol(21) = CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
			paramCol(22) = CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
			paramCol(23) = CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
			paramCol(24) = CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
			paramCol(25) = CreateHasSettedParameter("@Teika", entity.Teika)
			paramCol(26) = CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
			paramCol(27) = CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
			paramCol(28) = CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
			paramCol(29) = CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
			paramCol(30) = CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
			paramCol(31) = CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
			paramCol(32) = CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
			paramCol(33) = CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
			paramCol(34) = CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
			paramCol(35) = CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
			paramCol(36) = CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
			paramCol(37) = CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
			paramCol(38) = CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
			paramCol(39) = CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
			paramCol(40) = CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
			paramCol(41) = CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
			paramCol(42) = CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
			paramCol(43) = CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
			paramCol(44) = CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
			paramCol(45) = CreateHasSettedParameter("@Biko1", entity.Biko1)
			paramCol(46) = CreateHasSettedParameter("@Biko2", entity.Biko2)
			paramCol(47) = CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
			paramCol(48) = CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
			paramCol(49) = CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
			paramCol(50) = CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
			paramCol(51) = CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
			paramCol(52) = CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
			paramCol(53) = CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
			paramCol(54) = CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
			paramCol(55) = CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
			paramCol(56) = CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
			paramCol(57) = CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
			paramCol(58) = CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
			paramCol(59) = CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
			paramCol(60) = CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
			paramCol(61) = CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
			paramCol(62) = CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
			paramCol(63) = CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
			paramCol(64) = CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
			paramCol(65) = CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
			paramCol(66) = CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
			paramCol(67) = CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
			paramCol(68) = CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
			paramCol(69) = CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
			paramCol(70) = CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
			paramCol(71) = CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
			paramCol(72) = CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
			paramCol(73) = CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
			paramCol(74) = CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
			paramCol(75) = CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
			paramCol(76) = CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
			paramCol(77) = CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
			paramCol(78) = CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
			paramCol(79) = CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
			paramCol(80) = CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
			paramCol(81) = CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
			paramCol(82) = CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
			paramCol(83) = CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
			paramCol(84) = CreateHasSettedParameter("@Maker1", entity.Maker1)
			paramCol(85) = CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
			paramCol(86) = CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
			paramCol(87) = CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
			paramCol(88) = CreateHasSettedParameter("@Maker2", entity.Maker2)
			paramCol(89) = CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
			paramCol(90) = CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
			paramCol(91) = CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
			paramCol(92) = CreateHasSettedParameter("@Maker3", entity.Maker3)
			paramCol(93) = CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
			paramCol(94) = CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
			paramCol(95) = CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
			paramCol(96) = CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
			paramCol(97) = CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
			paramCol(98) = CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
			paramCol(99) = CreateHasSettedParameter("@CINetCode", entity.CINetCode)
			paramCol(100) = CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
			paramCol(101) = CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
			paramCol(102) = CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
			paramCol(103) = CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
			paramCol(104) = CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
			paramCol(105) = CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
			paramCol(106) = CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
			paramCol(107) = CreateHasSettedParameter("@Hassei", entity.Hassei)
			paramCol(108) = CreateHasSettedParameter("@HinmokuKurigi", entity.HinmokuKurigi)
			paramCol(109) = CreateHasSettedParameter("@MarumecyoseiIchi", entity.MarumecyoseiIchi)
			paramCol(110) = CreateHasSettedParameter("@JousyokeiIchi", entity.JousyokeiIchi)
			paramCol(111) = CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
			' An unset registration date is written as DBNull. Because UPDATE assigns 登録日 too, an
			' entity that never received the stored date clears it in the database.
			If entity.TorokuBi = Nothing Then
				paramCol(112) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
			Else
				paramCol(112) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
			End If
			' An unset update date is likewise stored as NULL rather than left as it was.
			If entity.KoshinBi = Nothing Then
				paramCol(113) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
			Else
				paramCol(113) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
			End If
			' The registration user is overwritten as well, so an entity loaded through
			' SelectUserData keeps the stored user only if the caller does not change it.
			paramCol(114) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			paramCol(115) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
			paramCol(116) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)
			paramCol(117) = CreateHasSettedParameter("@OldIchi", entity.OldIchi)

			' The statement runs in the caller's transaction. The returned value is whatever
			' ExecuteNonQuery reports.
			Return ExecuteNonQuery( _
			  tran, _
			  CommandType.Text, _
			  CreateUpdateSQL(), _
			  paramCol)

		End Function
		''' <summary>
		''' データ更新用SQLの作成を行います｡
		''' </summary>
		Private Function CreateUpdateSQL() As String

			' Every non-key column is assigned from its parameter. There is no partial update, so
			' each entity property must hold the value that should end up in the row.
			Dim strSQL As StringBuilder = New StringBuilder()
			With strSQL
				.Append("UPDATE 自動処理明細ファイル        " + vbNewLine)
				.Append("SET " + vbNewLine)
				' The SET list starts at 明細区分 because the two key columns appear only in WHERE.
				.Append(" 明細区分   = @MeisaiKubun, " + vbNewLine)
				.Append(" 親子区分   = @OyakoKubun, " + vbNewLine)
				.Append(" 中分類コード   = @CyubunruiCode, " + vbNewLine)
				.Append(" 中分類名称   = @CyubunruiName, " + vbNewLine)
				.Append(" 大分類コード   = @DaibunruiCode, " + vbNewLine)
				.Append(" 大分類名称   = @DaibunruiName, " + vbNewLine)
				.Append(" 複合単価区分   = @FukugoTankaKubun, " + vbNewLine)
				.Append(" 品名コード   = @HinmeiCode, " + vbNewLine)
				.Append(" 品目名称   = @HinmokuName, " + vbNewLine)
				.Append(" 規格コード   = @KikakuCode, " + vbNewLine)
				.Append(" 規格名称   = @KikakuName, " + vbNewLine)
				.Append(" 単位名称   = @TaniName, " + vbNewLine)
				.Append(" 拾出数量   = @HiroiSu, " + vbNewLine)
				.Append(" 原価数量補給率   = @GenkaSuHokyu, " + vbNewLine)
				.Append(" 原価数量端数調整桁   = @GenkaSuHasuKeta, " + vbNewLine)
				.Append(" 原価数量端数調整方法   = @GenkaSuCyosei, " + vbNewLine)
				.Append(" 原価数量   = @GenkaSu, " + vbNewLine)
				.Append(" 見積数量補給率   = @MitsumoriHokyu, " + vbNewLine)
				.Append(" 見積数量端数調整桁   = @MitsumoriSuHasuKeta, " + vbNewLine)
				.Append(" 見積数量端数調整方法   = @MitsumoriSuCyosei, " + vbNewLine)
				.Append(" 見積数量   = @MitsumoriSu, " + vbNewLine)
				.Append(" 基準単価   = @KijyunTanka, " + vbNewLine)
				.Append(" 定価   = @Teika, " + vbNewLine)
				.Append(" 原価掛率   = @GenkaKake, " + vbNewLine)
				.Append(" 原価端数調整桁   = @GenkaHasuKeta, " + vbNewLine)
				.Append(" 原価端数調整方法   = @GenkaHasuCyosei, " + vbNewLine)
				.Append(" 原価単価   = @GenkaTanka, " + vbNewLine)
				.Append(" 原価金額   = @GenkaKingaku, " + vbNewLine)
				.Append(" 見積掛率   = @MitsumoriKake, " + vbNewLine)
				.Append(" 見積端数調整桁   = @MitsumoriHasuKeta, " + vbNewLine)
				.Append(" 見積端数調整方法   = @MitsumoriHasuCyosei, " + vbNewLine)
				.Append(" 見積単価   = @MitsumoriTanka, " + vbNewLine)
				.Append(" 見積金額   = @MitsumoriKingaku, " + vbNewLine)
				.Append(" 労務区分1   = @RoumuKubun1, " + vbNewLine)
				.Append(" 労務区分名称1   = @RoumuKubun1Name, " + vbNewLine)
				.Append(" 歩掛1   = @Bugakari1, " + vbNewLine)
				.Append(" 労務区分2   = @RoumuKubun2, " + vbNewLine)
				.Append(" 労務区分名称2   = @RoumuKubun2Name, " + vbNewLine)
				.Append(" 歩掛2   = @Bugakari2, " + vbNewLine)
				.Append(" 労務区分3   = @RoumuKubun3, " + vbNewLine)
				.Append(" 労務区分名称3   = @RoumuKubun3Name, " + vbNewLine)
				.Append(" 歩掛3   = @Bugakari3, " + vbNewLine)
				.Append(" 備考1   = @Biko1, " + vbNewLine)
				.Append(" 備考2   = @Biko2, " + vbNewLine)
				.Append(" 原価計算式   = @GenkaKeisan, " + vbNewLine)
				.Append(" 見積計算式   = @MitsumoriKeisan, " + vbNewLine)
				.Append(" 印刷まとめ区分   = @InsatuMatomeKubun, " + vbNewLine)
				.Append(" 資材区分   = @ShizaiKubun, " + vbNewLine)
				.Append(" 施工方法区分   = @SekouHouhouKubun, " + vbNewLine)
				.Append(" 施工方法   = @SekouHouhou, " + vbNewLine)
				.Append(" 施工場所   = @SekouBasyo, " + vbNewLine)
				.Append(" 施工率1   = @SekouRitsu1, " + vbNewLine)
				.Append(" 施工率2   = @SekouRitsu2, " + vbNewLine)
				.Append(" 施工率3   = @SekouRitsu3, " + vbNewLine)
				.Append(" 施工率4   = @SekouRitsu4, " + vbNewLine)
				.Append(" 施工率5   = @SekouRitsu5, " + vbNewLine)
				.Append(" 施工率6   = @SekouRitsu6, " + vbNewLine)
				.Append(" 施工率7   = @SekouRitsu7, " + vbNewLine)
				.Append(" 施工率8   = @SekouRitsu8, " + vbNewLine)
				.Append(" 施工率9   = @SekouRitsu9, " + vbNewLine)
				.Append(" 雑材率   = @ZatsuzaiRitsu, " + vbNewLine)
				.Append(" その他率   = @SonotaRitsu, " + vbNewLine)
				.Append(" 複合単価計算式   = @FukugoTankaKeisan, " + vbNewLine)
				.Append(" 複合単価計算式名称   = @FukugoTankaKeisanName, " + vbNewLine)
				.Append(" 複合原価単価   = @FukugoGenkaTanka, " + vbNewLine)
				.Append(" 複合見積単価   = @FukugoMitsumoriTanka, " + vbNewLine)
				.Append(" 主副単価計算式   = @SyufukuTankaKeisan, " + vbNewLine)
				.Append(" 主副単価計算式名称   = @SyufukuTankaKeisanName, " + vbNewLine)
				.Append(" 主副原価単価   = @SyufukuGenkaTanka, " + vbNewLine)
				.Append(" 主副見積単価   = @SyufukuMitsumoriTanka, " + vbNewLine)
				' The alignment spacing differs on these three lines, but SQL ignores it.
				.Append(" 資材マスタ名称    = @ShizaiMasterMeisyo, " + vbNewLine)
				.Append(" 資材マスタコード  = @ShizaiMasterCode, " + vbNewLine)
				.Append(" ユニークコード    = @UniqueCode, " + vbNewLine)
				.Append(" 建設物価単価設定位置   = @KensetsuBukkaIchi, " + vbNewLine)
				.Append(" 建設物価コード   = @KensetsuBukkaCode, " + vbNewLine)
				.Append(" 建設物価単価   = @KensetsuBukkaTanka, " + vbNewLine)
				.Append(" 建設物価ページ   = @KensetsuBukkaPage, " + vbNewLine)
				.Append(" 積算資料単価設定位置   = @SekisanShiryoIchi, " + vbNewLine)
				.Append(" 積算資料コード   = @SekisanShiryoCode, " + vbNewLine)
				.Append(" 積算資料単価   = @SekisanShiryoTanka, " + vbNewLine)
				.Append(" 積算資料ページ   = @SekisanShiryoPage, " + vbNewLine)
				.Append(" メーカー１   = @Maker1, " + vbNewLine)
				.Append(" 受発注コード１   = @JyucyusakiCode1, " + vbNewLine)
				.Append(" 実行予算１   = @JikoYosan1, " + vbNewLine)
				.Append(" 発注コード１   = @HacyuCode1, " + vbNewLine)
				.Append(" メーカー２   = @Maker2, " + vbNewLine)
				.Append(" 受発注コード２   = @JyucyusakiCode2, " + vbNewLine)
				.Append(" 実行予算２   = @JikoYosan2, " + vbNewLine)
				.Append(" 発注コード２   = @HacyuCode2, " + vbNewLine)
				.Append(" メーカー３   = @Maker3, " + vbNewLine)
				.Append(" 受発注コード３   = @JyucyusakiCode3, " + vbNewLine)
				.Append(" 実行予算３   = @JikoYosan3, " + vbNewLine)
				.Append(" 発注コード３   = @HacyuCode3, " + vbNewLine)
				.Append(" 決定発注先   = @KetsuteiHacyusaki, " + vbNewLine)
				.Append(" 自動発生単価１   = @JidouHacyuTanka1, " + vbNewLine)
				.Append(" 自動発生単価２   = @JidouHacyuTanka2, " + vbNewLine)
				.Append(" CINETコード   = @CINetCode, " + vbNewLine)
				.Append(" 計算指定区分   = @KeisanShiteiKubun, " + vbNewLine)
				.Append(" 単価変更区分   = @TankaHenkoKubun, " + vbNewLine)
				.Append(" 配管呼び径   = @HaikanKei, " + vbNewLine)
				.Append(" 配管仕様   = @HaikanShiyo, " + vbNewLine)
				.Append(" 配管寸法1   = @HaikanSunpo1, " + vbNewLine)
				.Append(" 配管寸法2   = @HaikanSunpo2, " + vbNewLine)
				.Append(" 配管寸法3   = @HaikanSunpo3, " + vbNewLine)
				' Here 一本の長さ sits in the same relative place as in the INSERT column list, and
				' @IpponNagasa is matched to its parameter by name.
				.Append(" 一本の長さ   = @IpponNagasa, " + vbNewLine)
				.Append(" 発生   = @Hassei, " + vbNewLine)
				.Append(" 品目区切り   = @HinmokuKurigi, " + vbNewLine)
				.Append(" 丸め調整位置   = @MarumecyoseiIchi, " + vbNewLine)
				.Append(" 上小計位置   = @JousyokeiIchi, " + vbNewLine)
				' Both the registration date and registration user are assigned on every update,
				' so callers must carry the original values to keep them unchanged.
				.Append(" 登録日   = @TorokuBi, " + vbNewLine)
				.Append(" 更新日   = @KoshinBi, " + vbNewLine)
				.Append(" 登録ユーザ   = @TorokuUser, " + vbNewLine)
				.Append(" 更新ユーザ   = @KoshinUser, " + vbNewLine)
				' The last assignment has no trailing comma. Adding a column after it requires a
				' comma on this line.
				.Append(" 削除フラグ   = @DelFlg " + vbNewLine)
				.Append("WHERE " + vbNewLine)
				' The row is identified by both keys together. Unlike CreateDeleteSQL, there is no
				' form that updates a whole group.
				.Append(vbTab + "明細つなぎ区分            = @MeisaiTsunagiKbn      " + vbNewLine)
				.Append("AND  " + vbNewLine)
				' With both keys required, the statement targets at most the rows sharing that
				' exact key pair.
				.Append(vbTab + "行番号              = @GyoNo          " + vbNewLine)
			End With

			' The text never changes between calls, since the row is chosen entirely through the
			' parameters.
			Return strSQL.ToString
		End Function

#End Region

	End Class
End Namespace
