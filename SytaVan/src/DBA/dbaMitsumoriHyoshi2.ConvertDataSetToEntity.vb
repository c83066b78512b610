' Turns one query result row for an estimate header into a populated
' SytaVan.Entity.entityMitsumoriHyoshi2, as a private helper of this partial data access class
' built on DataAccessBase. The single function reads the first row of the table it is given and
' copies each named column into a property, one assignment per column. Text and numeric columns
' pass through EvmeFen.Converter.ConvNullToString. Date columns pass through ConvDateToString only
' when they are not null, and the delete flag becomes the number 0 or 1. A new entity is built on
' each call, and the class keeps no state.
Imports MelleRa.DBA

Namespace DBA
    Partial Public Class dbaMitsumoriHyoshi2
        Inherits DataAccessBase

#Region "privateメソッド"

        ''' <summary>
        ''' DataSetをEntityに変換します。
        ''' </summary>
        ''' <param name="dt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As SytaVan.Entity.entityMitsumoriHyoshi2

            ' A new entity is made on every call, so the caller owns it and nothing is shared
            ' between calls.
            Dim result As SytaVan.Entity.entityMitsumoriHyoshi2 = New SytaVan.Entity.entityMitsumoriHyoshi2()
            Dim dataRow As DataRow
            ' Only the first row is read and any further rows are ignored. A table with no rows
            ' makes this indexer throw rather than return an empty entity, so callers must make
            ' sure at least one row is present.
            dataRow = dt.Rows(0)
            With result

                ' Each column is looked up by its exact name, so every name used here must appear
                ' in the query's result set. A missing column makes the DataRow indexer throw
                ' ArgumentException, which stops the whole conversion. Plain text columns pass an
                ' empty string as the second ConvNullToString argument.
                .MitsumoriNo = EvmeFen.Converter.ConvNullToString(dataRow("見積番号"), "")
                .MitsumoriKanriNo = EvmeFen.Converter.ConvNullToString(dataRow("見積管理番号"), "")
                ' IsDBNull is tested first because CDate cannot convert DBNull and would throw
                ' InvalidCastException. When the column is null the property is not assigned at
                ' all and keeps whatever value the new entity started with. The "yyyy/MM/dd"
                ' pattern keeps only the date, so any stored time of day is dropped from the
                ' string.
                If Not IsDBNull(dataRow("見積日付")) Then .MitsumoriDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("見積日付")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .TantoCode = EvmeFen.Converter.ConvNullToString(dataRow("担当者コード"), "")
                .TantoName = EvmeFen.Converter.ConvNullToString(dataRow("担当者名"), "")
                .MitsumoriSyurui = EvmeFen.Converter.ConvNullToString(dataRow("見積種類"), "")
                If Not IsDBNull(dataRow("更新日付")) Then .RevDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("更新日付")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .TokuisakiCode = EvmeFen.Converter.ConvNullToString(dataRow("得意先コード"), "")
                .TokuisakiName = EvmeFen.Converter.ConvNullToString(dataRow("得意先名称"), "")
                .TokuisakiMei2 = EvmeFen.Converter.ConvNullToString(dataRow("得意先名称2"), "")
                .TokuisakiTanto = EvmeFen.Converter.ConvNullToString(dataRow("得意先担当者"), "")
                .KojiName = EvmeFen.Converter.ConvNullToString(dataRow("工事名"), "")
                .KojiName2 = EvmeFen.Converter.ConvNullToString(dataRow("工事名２"), "")
                .SekouBasyo = EvmeFen.Converter.ConvNullToString(dataRow("施工場所"), "")
                .Kouki = EvmeFen.Converter.ConvNullToString(dataRow("工期"), "")
                ' 工期 on the line above is copied as free text, while the start and end of the
                ' period are date columns and go through the null guard and the date format.
                If Not IsDBNull(dataRow("工期開始")) Then .KoukiStart = EvmeFen.Converter.ConvDateToString(CDate(dataRow("工期開始")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                If Not IsDBNull(dataRow("工期終了")) Then .KoukiEnd = EvmeFen.Converter.ConvDateToString(CDate(dataRow("工期終了")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .ShiharaiJyoken = EvmeFen.Converter.ConvNullToString(dataRow("支払条件"), "")
                ' 有効期限 is read as text through ConvNullToString rather than as a date, so no date
                ' format is applied to it.
                .YukoKigen = EvmeFen.Converter.ConvNullToString(dataRow("有効期限"), "")
                .Biko1 = EvmeFen.Converter.ConvNullToString(dataRow("備考１"), "")
                .Biko2 = EvmeFen.Converter.ConvNullToString(dataRow("備考２"), "")
                .Biko3 = EvmeFen.Converter.ConvNullToString(dataRow("備考３"), "")
                .Biko4 = EvmeFen.Converter.ConvNullToString(dataRow("備考４"), "")
                .Biko5 = EvmeFen.Converter.ConvNullToString(dataRow("備考５"), "")
                .BikoWork = EvmeFen.Converter.ConvNullToString(dataRow("備考検索ワーク"), "")
                ' From here the amount, rate and tax columns pass "0" instead of an empty string
                ' as the second ConvNullToString argument, unlike the text columns above. The
                ' value still arrives as a string, not as a number.
                .MitsumoriKin = EvmeFen.Converter.ConvNullToString(dataRow("見積金額"), "0")
                .MitsumoriKinZeikomi = EvmeFen.Converter.ConvNullToString(dataRow("見積金額税込"), "0")
                .GenkaKin = EvmeFen.Converter.ConvNullToString(dataRow("原価金額"), "0")
                .ArariKin = EvmeFen.Converter.ConvNullToString(dataRow("粗利金額"), "0")
                .ArariRitsu = EvmeFen.Converter.ConvNullToString(dataRow("粗利率"), "0")
                .ZeiRitsu = EvmeFen.Converter.ConvNullToString(dataRow("税率"), "0")
                .SyohiZei = EvmeFen.Converter.ConvNullToString(dataRow("消費税"), "0")
                .NetKingaku = EvmeFen.Converter.ConvNullToString(dataRow("NET金額"), "0")
                .NetArariKingaku = EvmeFen.Converter.ConvNullToString(dataRow("NET粗利金額"), "0")
                .NetArariRitsu = EvmeFen.Converter.ConvNullToString(dataRow("NET粗利率"), "0")
                .ShiyoTanmatsu = EvmeFen.Converter.ConvNullToString(dataRow("現在使用端末番号"), "")
                .BumonCode = EvmeFen.Converter.ConvNullToString(dataRow("部門コード"), "")
                .BumonName = EvmeFen.Converter.ConvNullToString(dataRow("部門名称"), "")
                .KojiKubun1 = EvmeFen.Converter.ConvNullToString(dataRow("工事区分１"), "")
                .KojiKubun1Name = EvmeFen.Converter.ConvNullToString(dataRow("工事区分１名称"), "")
                .KojiKubun2 = EvmeFen.Converter.ConvNullToString(dataRow("工事区分２"), "")
                .KojiKubun2Name = EvmeFen.Converter.ConvNullToString(dataRow("工事区分２名称"), "")
                .KeiyakuKin = EvmeFen.Converter.ConvNullToString(dataRow("契約金額"), "0")
                If Not IsDBNull(dataRow("契約日")) Then .KeiyakuDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("契約日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .Kouzou = EvmeFen.Converter.ConvNullToString(dataRow("構造"), "")
                .Youto = EvmeFen.Converter.ConvNullToString(dataRow("用途"), "")
                ' The building size columns from 地上階数 through 坪提出 all pass "0" as the second
                ' argument, the same as the amounts above.
                .ChijyouKaisu = EvmeFen.Converter.ConvNullToString(dataRow("地上階数"), "0")
                .ChikaKaisu = EvmeFen.Converter.ConvNullToString(dataRow("地下階数"), "0")
                .Takasa = EvmeFen.Converter.ConvNullToString(dataRow("高さ"), "0")
                .Muneya = EvmeFen.Converter.ConvNullToString(dataRow("棟屋"), "0")
                .Munesu = EvmeFen.Converter.ConvNullToString(dataRow("棟数"), "0")
                .Kosu = EvmeFen.Converter.ConvNullToString(dataRow("戸数"), "0")
                .Shikichi = EvmeFen.Converter.ConvNullToString(dataRow("敷地面積"), "0")
                .Kensetsu = EvmeFen.Converter.ConvNullToString(dataRow("建設面積"), "0")
                .Nobetoko = EvmeFen.Converter.ConvNullToString(dataRow("延床面積"), "0")
                .Kenpei = EvmeFen.Converter.ConvNullToString(dataRow("建蔽率"), "0")
                .TsuboGenka = EvmeFen.Converter.ConvNullToString(dataRow("坪原価"), "0")
                .TsuboTeisyutu = EvmeFen.Converter.ConvNullToString(dataRow("坪提出"), "0")
                If Not IsDBNull(dataRow("入札日")) Then .NyusatsuDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("入札日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .NyusatsuKin = EvmeFen.Converter.ConvNullToString(dataRow("入札金額"), "0")
                If Not IsDBNull(dataRow("落札日")) Then .RakusatsuDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("落札日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .RakusatsuKin = EvmeFen.Converter.ConvNullToString(dataRow("落札金額"), "0")
                .RakusatsuKaisya = EvmeFen.Converter.ConvNullToString(dataRow("落札会社"), "")
                ' The property names do not carry the column numbering. Toki01 to Toki10 read
                ' 特記事項101 to 特記事項110, so Toki05 reads 特記事項105, while Toki201 to Toki210 keep the
                ' matching 2xx suffix. When editing either group, match the column suffix rather
                ' than the property name.
                .Toki01 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項101"), "")
                .Toki02 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項102"), "")
                .Toki03 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項103"), "")
                .Toki04 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項104"), "")
                .Toki05 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項105"), "")
                .Toki06 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項106"), "")
                .Toki07 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項107"), "")
                .Toki08 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項108"), "")
                .Toki09 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項109"), "")
                .Toki10 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項110"), "")
                .Toki201 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項201"), "")
                .Toki202 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項202"), "")
                .Toki203 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項203"), "")
                .Toki204 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項204"), "")
                .Toki205 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項205"), "")
                .Toki206 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項206"), "")
                .Toki207 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項207"), "")
                .Toki208 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項208"), "")
                .Toki209 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項209"), "")
                .Toki210 = EvmeFen.Converter.ConvNullToString(dataRow("特記事項210"), "")
                ' Memo1 to Memo10 read the zero-padded columns メモ01 to メモ10, so Memo1 maps to メモ01
                ' and Memo10 to メモ10.
                .Memo1 = EvmeFen.Converter.ConvNullToString(dataRow("メモ01"), "")
                .Memo2 = EvmeFen.Converter.ConvNullToString(dataRow("メモ02"), "")
                .Memo3 = EvmeFen.Converter.ConvNullToString(dataRow("メモ03"), "")
                .Memo4 = EvmeFen.Converter.ConvNullToString(dataRow("メモ04"), "")
                .Memo5 = EvmeFen.Converter.ConvNullToString(dataRow("メモ05"), "")
                .Memo6 = EvmeFen.Converter.ConvNullToString(dataRow("メモ06"), "")
                .Memo7 = EvmeFen.Converter.ConvNullToString(dataRow("メモ07"), "")
                .Memo8 = EvmeFen.Converter.ConvNullToString(dataRow("メモ08"), "")
                .Memo9 = EvmeFen.Converter.ConvNullToString(dataRow("メモ09"), "")
                .Memo10 = EvmeFen.Converter.ConvNullToString(dataRow("メモ10"), "")
                .MitsumoriShiyo01 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様01"), "")
                .MitsumoriShiyo02 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様02"), "")
                .MitsumoriShiyo03 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様03"), "")
                .MitsumoriShiyo04 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様04"), "")
                .MitsumoriShiyo05 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様05"), "")
                .MitsumoriShiyo06 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様06"), "")
                .MitsumoriShiyo07 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様07"), "")
                .MitsumoriShiyo08 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様08"), "")
                .MitsumoriShiyo09 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様09"), "")
                .MitsumoriShiyo10 = EvmeFen.Converter.ConvNullToString(dataRow("見積仕様10"), "")
                ' The four check columns and 工事データ有無 pass "0" like the amount columns, so they are
                ' filled as numeric-style strings rather than with an empty-string fallback.
                .Check0 = EvmeFen.Converter.ConvNullToString(dataRow("チェック0"), "0")
                .Check1 = EvmeFen.Converter.ConvNullToString(dataRow("チェック1"), "0")
                .Check2 = EvmeFen.Converter.ConvNullToString(dataRow("チェック2"), "0")
                .Check3 = EvmeFen.Converter.ConvNullToString(dataRow("チェック3"), "0")
                .KojiDataUmu = EvmeFen.Converter.ConvNullToString(dataRow("工事データ有無"), "0")
                .KojiNo = EvmeFen.Converter.ConvNullToString(dataRow("工事番号"), "")
                If Not IsDBNull(dataRow("工事台帳登録日")) Then .KojiDaicyoDate = EvmeFen.Converter.ConvDateToString(CDate(dataRow("工事台帳登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .JyokyoCode = EvmeFen.Converter.ConvNullToString(dataRow("状況コード"), "")
                .Jyokyo = EvmeFen.Converter.ConvNullToString(dataRow("状況"), "")
                .DaihyoMitsumori = EvmeFen.Converter.ConvNullToString(dataRow("代表見積"), "0")
                .MitsumoriSyoninTantoCD = EvmeFen.Converter.ConvNullToString(dataRow("見積承認申請担当者コード"), "")
                If Not IsDBNull(dataRow("見積承認申請日付")) Then .MitsumoriSyoninHizuke = EvmeFen.Converter.ConvDateToString(CDate(dataRow("見積承認申請日付")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .MitsumorisyoninSetteiCD = EvmeFen.Converter.ConvNullToString(dataRow("見積承認設定コード"), "")
                .MitsumoriSyoninJotaiCD = EvmeFen.Converter.ConvNullToString(dataRow("見積承認状態コード"), "")
                .JyucyuSyoninTantoCD = EvmeFen.Converter.ConvNullToString(dataRow("受注承認申請担当者コード"), "")
                If Not IsDBNull(dataRow("受注承認申請日付")) Then .JyucyuSyoninHizuke = EvmeFen.Converter.ConvDateToString(CDate(dataRow("受注承認申請日付")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .JyucyuSyoninSetteiCD = EvmeFen.Converter.ConvNullToString(dataRow("受注承認設定コード"), "")
                .JyucyuSyoninJotaiCD = EvmeFen.Converter.ConvNullToString(dataRow("受注承認状態コード"), "")
                .SoshinTanmatsuNo = EvmeFen.Converter.ConvNullToString(dataRow("送信端末番号"), "")
                If Not IsDBNull(dataRow("送信日")) Then .SoshinBi = EvmeFen.Converter.ConvDateToString(CDate(dataRow("送信日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                ' 送信時間 is the only column formatted with "yyyy/MM/dd HH:mm:ss". Unlike every other
                ' date property here, its string keeps hours, minutes and seconds after the date
                ' part.
                If Not IsDBNull(dataRow("送信時間")) Then .SoshinJikan = EvmeFen.Converter.ConvDateToString(CDate(dataRow("送信時間")), "yyyy/MM/dd HH:mm:ss", CStr(DateTime.MinValue))
                .TatemonoNo = EvmeFen.Converter.ConvNullToString(dataRow("建物番号"), "")
                .TatemonoMei = EvmeFen.Converter.ConvNullToString(dataRow("建物名称"), "")
                If Not IsDBNull(dataRow("登録日")) Then .TorokuBi = EvmeFen.Converter.ConvDateToString(CDate(dataRow("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                If Not IsDBNull(dataRow("更新日")) Then .KoshinBi = EvmeFen.Converter.ConvDateToString(CDate(dataRow("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                ' The delete flag is set as the number 0 or 1 rather than as a string, and a null
                ' column is read as 0.
                If IsDBNull(dataRow("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    ' Select Case compares the column value against the strings "False" and
                    ' "True", and only a match for "False" gives 0.
                    Select Case dataRow("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        ' Any other non-null value counts as 1, the same as "True". So the only
                        ' ways to get 0 are a null column or a "False" match.
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' 登録ユーザ and 更新ユーザ belong to this record. The 物件 columns below are a separate set
                ' of registration and update dates and users, read with the same null-guard and
                ' text patterns.
                .TorokuUser = EvmeFen.Converter.ConvNullToString(dataRow("登録ユーザ"), "")
                .KoshinUser = EvmeFen.Converter.ConvNullToString(dataRow("更新ユーザ"), "")
                If Not IsDBNull(dataRow("物件登録日")) Then .BukkenTorokuBi = EvmeFen.Converter.ConvDateToString(CDate(dataRow("物件登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                If Not IsDBNull(dataRow("物件更新日")) Then .BukkenKoshinBi = EvmeFen.Converter.ConvDateToString(CDate(dataRow("物件更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                .BukkenTorokuUser = EvmeFen.Converter.ConvNullToString(dataRow("物件登録ユーザ"), "")
                .BukkenKoshinUser = EvmeFen.Converter.ConvNullToString(dataRow("物件更新ユーザ"), "")
                ' 案件番号 is the last column read. A column added to the query needs its own line
                ' here, because nothing copies columns across automatically.
                .AnkenNo = EvmeFen.Converter.ConvNullToString(dataRow("案件番号"), "")
            End With
            ' Returns the filled entity. Properties whose date column was null are left
            ' unassigned.
            Return result
        End Function

#End Region

    End Class
End Namespace
