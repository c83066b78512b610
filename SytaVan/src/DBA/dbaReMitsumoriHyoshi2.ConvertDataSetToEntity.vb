' Copies the first row of a quote-header query result into a new entity and returns it, turning
' every column into a string property. Text columns pass an empty string and numeric, ratio and
' check columns pass "0" as the second argument to ConvNullToString. Date columns are formatted
' only when the row value is not DBNull, and the deletion flag is reduced to 0 or 1. Nothing is
' shared between calls, and the method is private, so only code in this class can call it.
Imports EvmeFen

Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

    ''' <summary>
    ''' データテーブルの先頭行をエンティティにコピー
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As SytaVan.Entity.entityMitsumoriHyoshi2

        ' A fresh entity is built on every call, so properties this method never assigns, such as
        ' a date whose column is null, keep whatever value a new entity starts with.
        Dim Nyuryoku As New SytaVan.Entity.entityMitsumoriHyoshi2
        Dim dr As DataRow
        ' Only the first row is read and later rows are ignored. An empty table makes this index
        ' fail, so callers must pass a table with at least one row. Every column name looked up
        ' below must also exist in the table, or the name indexer throws.
        dr = dt.Rows(0)
        With Nyuryoku

            ' Text columns such as numbers, names and codes all follow this pattern and pass an
            ' empty string as the second argument.
            .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")
            .MitsumoriKanriNo = Converter.ConvNullToString(dr("見積管理番号"), "")
            ' Each date column is tested with IsDBNull before ConvDateToString is called, so a
            ' null date never reaches the converter and the property is simply left unassigned
            ' rather than set.
            If Not IsDBNull(dr("見積日付")) Then
                .MitsumoriDate = Converter.ConvDateToString(dr("見積日付"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .TantoCode = Converter.ConvNullToString(dr("担当者コード"), "")
            .TantoName = Converter.ConvNullToString(dr("担当者名"), "")
            .MitsumoriSyurui = Converter.ConvNullToString(dr("見積種類"), "")


            ' RevDate comes from 更新日付, which is a different column from 更新日 read near the end into
            ' KoshinBi. Both must be present in the query.
            If Not IsDBNull(dr("更新日付")) Then
                .RevDate = Converter.ConvDateToString(dr("更新日付"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .TokuisakiCode = Converter.ConvNullToString(dr("得意先コード"), "")
            .TokuisakiName = Converter.ConvNullToString(dr("得意先名称"), "")
            .TokuisakiMei2 = Converter.ConvNullToString(dr("得意先名称2"), "")
            .TokuisakiTanto = Converter.ConvNullToString(dr("得意先担当者"), "")
            .KojiName = Converter.ConvNullToString(dr("工事名"), "")
            .KojiName2 = Converter.ConvNullToString(dr("工事名２"), "")
            .SekouBasyo = Converter.ConvNullToString(dr("施工場所"), "")
            ' The construction period is copied as free text, while its start and end dates below
            ' are read and formatted separately.
            .Kouki = Converter.ConvNullToString(dr("工期"), "")
            If Not IsDBNull(dr("工期開始")) Then
                .KoukiStart = Converter.ConvDateToString(dr("工期開始"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            If Not IsDBNull(dr("工期終了")) Then
                .KoukiEnd = Converter.ConvDateToString(dr("工期終了"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .ShiharaiJyoken = Converter.ConvNullToString(dr("支払条件"), "")
            ' The validity period is treated as text, not as a date, so it gets no IsDBNull check
            ' or date formatting.
            .YukoKigen = Converter.ConvNullToString(dr("有効期限"), "")
            .Biko1 = Converter.ConvNullToString(dr("備考１"), "")
            .Biko2 = Converter.ConvNullToString(dr("備考２"), "")
            .Biko3 = Converter.ConvNullToString(dr("備考３"), "")
            .Biko4 = Converter.ConvNullToString(dr("備考４"), "")
            .Biko5 = Converter.ConvNullToString(dr("備考５"), "")
            .BikoWork = Converter.ConvNullToString(dr("備考検索ワーク"), "")
            ' Amounts, tax values and ratios pass "0" instead of an empty string, so a null number
            ' reaches the entity as the text "0". All values stay strings; nothing is parsed here.
            .MitsumoriKin = Converter.ConvNullToString(dr("見積金額"), "0")
            .MitsumoriKinZeikomi = Converter.ConvNullToString(dr("見積金額税込"), "0")
            .GenkaKin = Converter.ConvNullToString(dr("原価金額"), "0")
            .ArariKin = Converter.ConvNullToString(dr("粗利金額"), "0")
            .ArariRitsu = Converter.ConvNullToString(dr("粗利率"), "0")
            .ZeiRitsu = Converter.ConvNullToString(dr("税率"), "0")
            .SyohiZei = Converter.ConvNullToString(dr("消費税"), "0")
            .NetKingaku = Converter.ConvNullToString(dr("NET金額"), "0")
            .NetArariKingaku = Converter.ConvNullToString(dr("NET粗利金額"), "0")
            .NetArariRitsu = Converter.ConvNullToString(dr("NET粗利率"), "0")
            ' The terminal-number column is copied as text like the other codes.
            .ShiyoTanmatsu = Converter.ConvNullToString(dr("現在使用端末番号"), "")
            .BumonCode = Converter.ConvNullToString(dr("部門コード"), "")
            .BumonName = Converter.ConvNullToString(dr("部門名称"), "")
            .KojiKubun1 = Converter.ConvNullToString(dr("工事区分１"), "")
            .KojiKubun1Name = Converter.ConvNullToString(dr("工事区分１名称"), "")
            .KojiKubun2 = Converter.ConvNullToString(dr("工事区分２"), "")
            .KojiKubun2Name = Converter.ConvNullToString(dr("工事区分２名称"), "")
            .KeiyakuKin = Converter.ConvNullToString(dr("契約金額"), "0")
            If Not IsDBNull(dr("契約日")) Then
                .KeiyakuDate = Converter.ConvDateToString(dr("契約日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .Kouzou = Converter.ConvNullToString(dr("構造"), "")
            .Youto = Converter.ConvNullToString(dr("用途"), "")
            ' The building-size figures (floors, height, counts, areas, ratios and per-tsubo
            ' values) are numeric columns and use "0" like the amounts above.
            .ChijyouKaisu = Converter.ConvNullToString(dr("地上階数"), "0")
            .ChikaKaisu = Converter.ConvNullToString(dr("地下階数"), "0")
            .Takasa = Converter.ConvNullToString(dr("高さ"), "0")
            .Muneya = Converter.ConvNullToString(dr("棟屋"), "0")
            .Munesu = Converter.ConvNullToString(dr("棟数"), "0")
            .Kosu = Converter.ConvNullToString(dr("戸数"), "0")
            .Shikichi = Converter.ConvNullToString(dr("敷地面積"), "0")
            .Kensetsu = Converter.ConvNullToString(dr("建設面積"), "0")
            .Nobetoko = Converter.ConvNullToString(dr("延床面積"), "0")
            .Kenpei = Converter.ConvNullToString(dr("建蔽率"), "0")
            .TsuboGenka = Converter.ConvNullToString(dr("坪原価"), "0")
            .TsuboTeisyutu = Converter.ConvNullToString(dr("坪提出"), "0")
            ' Bid and award dates are handled like the other dates, while their amounts use "0"
            ' and the winning company uses an empty string.
            If Not IsDBNull(dr("入札日")) Then
                .NyusatsuDate = Converter.ConvDateToString(dr("入札日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .NyusatsuKin = Converter.ConvNullToString(dr("入札金額"), "0")
            If Not IsDBNull(dr("落札日")) Then
                .RakusatsuDate = Converter.ConvDateToString(dr("落札日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .RakusatsuKin = Converter.ConvNullToString(dr("落札金額"), "0")
            .RakusatsuKaisya = Converter.ConvNullToString(dr("落札会社"), "")
            ' The two groups of special notes, numbered 101 to 110 and 201 to 210, map one-to-one
            ' onto Toki01 to Toki10 and Toki201 to Toki210.
            .Toki01 = Converter.ConvNullToString(dr("特記事項101"), "")
            .Toki02 = Converter.ConvNullToString(dr("特記事項102"), "")
            .Toki03 = Converter.ConvNullToString(dr("特記事項103"), "")
            .Toki04 = Converter.ConvNullToString(dr("特記事項104"), "")
            .Toki05 = Converter.ConvNullToString(dr("特記事項105"), "")
            .Toki06 = Converter.ConvNullToString(dr("特記事項106"), "")
            .Toki07 = Converter.ConvNullToString(dr("特記事項107"), "")
            .Toki08 = Converter.ConvNullToString(dr("特記事項108"), "")
            .Toki09 = Converter.ConvNullToString(dr("特記事項109"), "")
            .Toki10 = Converter.ConvNullToString(dr("特記事項110"), "")
            .Toki201 = Converter.ConvNullToString(dr("特記事項201"), "")
            .Toki202 = Converter.ConvNullToString(dr("特記事項202"), "")
            .Toki203 = Converter.ConvNullToString(dr("特記事項203"), "")
            .Toki204 = Converter.ConvNullToString(dr("特記事項204"), "")
            .Toki205 = Converter.ConvNullToString(dr("特記事項205"), "")
            .Toki206 = Converter.ConvNullToString(dr("特記事項206"), "")
            .Toki207 = Converter.ConvNullToString(dr("特記事項207"), "")
            .Toki208 = Converter.ConvNullToString(dr("特記事項208"), "")
            .Toki209 = Converter.ConvNullToString(dr("特記事項209"), "")
            .Toki210 = Converter.ConvNullToString(dr("特記事項210"), "")
            .Memo1 = Converter.ConvNullToString(dr("メモ01"), "")
            .Memo2 = Converter.ConvNullToString(dr("メモ02"), "")
            .Memo3 = Converter.ConvNullToString(dr("メモ03"), "")
            .Memo4 = Converter.ConvNullToString(dr("メモ04"), "")
            .Memo5 = Converter.ConvNullToString(dr("メモ05"), "")
            .Memo6 = Converter.ConvNullToString(dr("メモ06"), "")
            .Memo7 = Converter.ConvNullToString(dr("メモ07"), "")
            .Memo8 = Converter.ConvNullToString(dr("メモ08"), "")
            .Memo9 = Converter.ConvNullToString(dr("メモ09"), "")
            .Memo10 = Converter.ConvNullToString(dr("メモ10"), "")
            .MitsumoriShiyo01 = Converter.ConvNullToString(dr("見積仕様01"), "")
            .MitsumoriShiyo02 = Converter.ConvNullToString(dr("見積仕様02"), "")
            .MitsumoriShiyo03 = Converter.ConvNullToString(dr("見積仕様03"), "")
            .MitsumoriShiyo04 = Converter.ConvNullToString(dr("見積仕様04"), "")
            .MitsumoriShiyo05 = Converter.ConvNullToString(dr("見積仕様05"), "")
            .MitsumoriShiyo06 = Converter.ConvNullToString(dr("見積仕様06"), "")
            .MitsumoriShiyo07 = Converter.ConvNullToString(dr("見積仕様07"), "")
            .MitsumoriShiyo08 = Converter.ConvNullToString(dr("見積仕様08"), "")
            .MitsumoriShiyo09 = Converter.ConvNullToString(dr("見積仕様09"), "")
            .MitsumoriShiyo10 = Converter.ConvNullToString(dr("見積仕様10"), "")

            ' The four check columns pass "0", so a null check reads as "0" rather than as an
            ' empty string.
            .Check0 = Converter.ConvNullToString(dr("チェック0"), "0")
            .Check1 = Converter.ConvNullToString(dr("チェック1"), "0")
            .Check2 = Converter.ConvNullToString(dr("チェック2"), "0")
            .Check3 = Converter.ConvNullToString(dr("チェック3"), "0")

            ' KojiDataUmu passes "0", while the linked construction number passes an empty string.
            .KojiDataUmu = Converter.ConvNullToString(dr("工事データ有無"), "0")
            .KojiNo = Converter.ConvNullToString(dr("工事番号"), "")
            If Not IsDBNull(dr("工事台帳登録日")) Then
                .KojiDaicyoDate = Converter.ConvDateToString(dr("工事台帳登録日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .JyokyoCode = Converter.ConvNullToString(dr("状況コード"), "")
            .Jyokyo = Converter.ConvNullToString(dr("状況"), "")
            ' DaihyoMitsumori is a flag-like column and passes "0" when null.
            .DaihyoMitsumori = Converter.ConvNullToString(dr("代表見積"), "0")
            ' The quote-approval and order-approval groups each read a staff code, an application
            ' date, a setting code and a state code. Only the date in each group is null-checked
            ' and formatted.
            .MitsumoriSyoninTantoCD = Converter.ConvNullToString(dr("見積承認申請担当者コード"), "")
            If Not IsDBNull(dr("見積承認申請日付")) Then
                .MitsumoriSyoninHizuke = Converter.ConvDateToString(dr("見積承認申請日付"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .MitsumorisyoninSetteiCD = Converter.ConvNullToString(dr("見積承認設定コード"), "")
            .MitsumoriSyoninJotaiCD = Converter.ConvNullToString(dr("見積承認状態コード"), "")
            .JyucyuSyoninTantoCD = Converter.ConvNullToString(dr("受注承認申請担当者コード"), "")
            If Not IsDBNull(dr("受注承認申請日付")) Then
                .JyucyuSyoninHizuke = Converter.ConvDateToString(dr("受注承認申請日付"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .JyucyuSyoninSetteiCD = Converter.ConvNullToString(dr("受注承認設定コード"), "")
            .JyucyuSyoninJotaiCD = Converter.ConvNullToString(dr("受注承認状態コード"), "")
            .SoshinTanmatsuNo = Converter.ConvNullToString(dr("送信端末番号"), "")
            ' Send date and send time are separate columns and are formatted independently.
            If Not IsDBNull(dr("送信日")) Then
                .SoshinBi = Converter.ConvDateToString(dr("送信日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            If Not IsDBNull(dr("送信時間")) Then
                ' Only this column keeps the time of day, using the 24-hour HH:mm:ss pattern.
                ' Every other date column is cut to yyyy/MM/dd.
                .SoshinJikan = Converter.ConvDateToString(dr("送信時間"), "yyyy/MM/dd HH:mm:ss", DateTime.MinValue)
            End If
            .TatemonoNo = Converter.ConvNullToString(dr("建物番号"), "")
            .TatemonoMei = Converter.ConvNullToString(dr("建物名称"), "")
            .AnkenNo = Converter.ConvNullToString(dr("案件番号"), "")
            If Not IsDBNull(dr("登録日")) Then
                .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            ' A null deletion flag counts as not deleted and yields 0.
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = 0
            Else
                ' The raw column value is matched against the strings "False" and "True". Only a
                ' value matching "False" gives 0; "True" and every other non-null value give 1.
                ' For example, a flag column holding true ends up as DelFlg = 1.
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            ' The users who registered and updated the quote are copied as text.
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
            ' The property (物件) registration and update dates follow the same
            ' null-check-then-format rule as the quote's own dates, and their users are plain
            ' text.
            If Not IsDBNull(dr("物件登録日")) Then
                .BukkenTorokuBi = Converter.ConvDateToString(dr("物件登録日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            If Not IsDBNull(dr("物件更新日")) Then
                .BukkenKoshinBi = Converter.ConvDateToString(dr("物件更新日"), "yyyy/MM/dd", DateTime.MinValue)
            End If
            .BukkenTorokuUser = Converter.ConvNullToString(dr("物件登録ユーザ"), "")
            .BukkenKoshinUser = Converter.ConvNullToString(dr("物件更新ユーザ"), "")
        End With

        ' The caller receives the newly built entity and owns it; the DataTable and row are left
        ' unchanged.
        Return Nyuryoku
    End Function

End Class
End Namespace
