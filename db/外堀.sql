CREATE TABLE [こうじやさん印刷設定] (
    [区分] nvarchar(255),
    [位置] nvarchar(255),
    [設定値1] nvarchar(255),
    [設定値2] nvarchar(255),
    [設定値3] nvarchar(255),
    [設定値4] nvarchar(255),
    [設定値5] nvarchar(255),
    [設定値6] nvarchar(255),
    [設定値7] nvarchar(255),
    [設定値8] nvarchar(255),
    [設定値9] nvarchar(255),
    [設定値10] nvarchar(255),
    [yobi01] nvarchar(255),
    [yobi02] nvarchar(255),
    [yobi03] nvarchar(255),
    [yobi04] nvarchar(255),
    [yobi05] nvarchar(255),
    [yobi06] nvarchar(255),
    [yobi07] nvarchar(255),
    [yobi08] nvarchar(255),
    [yobi09] nvarchar(255),
    [yobi10] nvarchar(255)
);

CREATE TABLE [システム設定ファイル] (
    [区分] nvarchar(255),
    [位置] nvarchar(255),
    [設定値01] nvarchar(255),
    [設定値02] nvarchar(255),
    [設定値03] nvarchar(255),
    [設定値04] nvarchar(255),
    [設定値05] nvarchar(255),
    [設定値06] nvarchar(255),
    [設定値07] nvarchar(255),
    [設定値08] nvarchar(255),
    [設定値09] nvarchar(255),
    [設定値10] nvarchar(255),
    [設定値11] nvarchar(255),
    [設定値12] nvarchar(255),
    [設定値13] nvarchar(255),
    [設定値14] nvarchar(255),
    [設定値15] nvarchar(255),
    [設定値16] nvarchar(255),
    [設定値17] nvarchar(255),
    [設定値18] nvarchar(255),
    [設定値19] nvarchar(255),
    [設定値20] nvarchar(255),
    [設定値21] nvarchar(255),
    [設定値22] nvarchar(255),
    [設定値23] nvarchar(255),
    [設定値24] nvarchar(255),
    [設定値25] nvarchar(255),
    [設定値26] nvarchar(255),
    [設定値27] nvarchar(255),
    [設定値28] nvarchar(255),
    [設定値29] nvarchar(255),
    [設定値30] nvarchar(255)
);

CREATE TABLE [セット明細ファイル] (
    [明細つなぎ区分] int,
    [行番号] int,
    [明細区分] nvarchar(255),
    [親子区分] nvarchar(255),
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [複合単価区分] nvarchar(255),
    [品名コード] nvarchar(255),
    [品目名称] nvarchar(255),
    [規格コード] nvarchar(255),
    [規格名称] nvarchar(255),
    [単位名称] nvarchar(255),
    [拾出数量] decimal(18,4),
    [原価数量補給率] decimal(18,4),
    [原価数量端数調整桁] nvarchar(255),
    [原価数量端数調整方法] nvarchar(255),
    [原価数量] decimal(18,4),
    [見積数量補給率] decimal(18,4),
    [見積数量端数調整桁] nvarchar(255),
    [見積数量端数調整方法] nvarchar(255),
    [見積数量] decimal(18,4),
    [基準単価] decimal(18,4),
    [定価] decimal(18,4),
    [原価掛率] decimal(18,4),
    [原価端数調整桁] nvarchar(255),
    [原価端数調整方法] nvarchar(255),
    [原価単価] decimal(18,4),
    [原価金額] decimal(18,4),
    [見積掛率] decimal(18,4),
    [見積端数調整桁] nvarchar(255),
    [見積端数調整方法] nvarchar(255),
    [見積単価] decimal(18,4),
    [見積金額] decimal(18,4),
    [労務区分1] nvarchar(255),
    [労務区分名称1] nvarchar(255),
    [歩掛1] decimal(18,4),
    [労務区分2] nvarchar(255),
    [労務区分名称2] nvarchar(255),
    [歩掛2] decimal(18,4),
    [労務区分3] nvarchar(255),
    [労務区分名称3] nvarchar(255),
    [歩掛3] decimal(18,4),
    [備考1] nvarchar(2000),
    [備考2] nvarchar(2000),
    [原価計算式] nvarchar(2000),
    [見積計算式] nvarchar(2000),
    [印刷まとめ区分] nvarchar(255),
    [資材区分] nvarchar(255),
    [施工方法区分] nvarchar(255),
    [施工方法] nvarchar(255),
    [施工場所] nvarchar(255),
    [施工率1] decimal(18,4),
    [施工率2] decimal(18,4),
    [施工率3] decimal(18,4),
    [施工率4] decimal(18,4),
    [施工率5] decimal(18,4),
    [施工率6] decimal(18,4),
    [施工率7] decimal(18,4),
    [施工率8] decimal(18,4),
    [施工率9] decimal(18,4),
    [雑材率] decimal(18,4),
    [その他率] decimal(18,4),
    [複合単価計算式] nvarchar(2000),
    [複合単価計算式名称] nvarchar(2000),
    [複合原価単価] decimal(18,4),
    [複合見積単価] decimal(18,4),
    [主副単価計算式] nvarchar(2000),
    [主副単価計算式名称] nvarchar(2000),
    [主副原価単価] decimal(18,4),
    [主副見積単価] decimal(18,4),
    [資材マスタ名称] nvarchar(255),
    [資材マスタコード] nvarchar(255),
    [ユニークコード] nvarchar(255),
    [建設物価単価設定位置] nvarchar(255),
    [建設物価コード] nvarchar(255),
    [建設物価単価] decimal(18,4),
    [建設物価ページ] nvarchar(255),
    [積算資料単価設定位置] nvarchar(255),
    [積算資料コード] nvarchar(255),
    [積算資料単価] decimal(18,4),
    [積算資料ページ] nvarchar(255),
    [メーカー１] nvarchar(255),
    [受発注コード１] nvarchar(255),
    [実行予算１] decimal(18,4),
    [発注コード１] nvarchar(255),
    [メーカー２] nvarchar(255),
    [受発注コード２] nvarchar(255),
    [実行予算２] decimal(18,4),
    [発注コード２] nvarchar(255),
    [メーカー３] nvarchar(255),
    [受発注コード３] nvarchar(255),
    [実行予算３] decimal(18,4),
    [発注コード３] nvarchar(255),
    [決定発注先] nvarchar(255),
    [自動発生単価１] decimal(18,4),
    [自動発生単価２] decimal(18,4),
    [CINETコード] nvarchar(255),
    [計算指定区分] nvarchar(255),
    [単価変更区分] decimal(18,4),
    [配管呼び径] nvarchar(255),
    [配管仕様] nvarchar(2000),
    [配管寸法1] decimal(18,4),
    [配管寸法2] decimal(18,4),
    [配管寸法3] decimal(18,4),
    [一本の長さ] decimal(18,4),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [セット明細管理ファイル] (
    [行番号] int,
    [明細つなぎ区分] int,
    [備考] nvarchar(2000),
    [雛形名称] nvarchar(255),
    [登録日付] datetime,
    [分類] nvarchar(255),
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード承認ルートファイル] (
    [パスワード] nvarchar(255),
    [承認区分] int,
    [承認設定コード] nvarchar(255),
    [行位置] int,
    [担当者コード] nvarchar(255),
    [送信有無] int,
    [返信有無] int,
    [仮登録フラグ] bit,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード承認通知ファイル] (
    [パスワード] nvarchar(255),
    [承認区分] int,
    [承認設定コード] nvarchar(255),
    [行位置] int,
    [担当者コード] nvarchar(255),
    [申請時] int,
    [承認時] int,
    [仮登録フラグ] bit,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード管理グループマスタ] (
    [ID] nvarchar(255),
    [名称] nvarchar(255),
    [管理者FLG] bit,
    [削除フラグ] int DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード管理マスタ] (
    [パスワード] nvarchar(255),
    [利用者名] nvarchar(255),
    [管理者FLG] bit,
    [担当者コード] nvarchar(255),
    [パスワード2] nvarchar(255),
    [グループID] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [パスワード詳細マスタ] (
    [パスワード] nvarchar(255),
    [グループ] nvarchar(255),
    [ID] nvarchar(255),
    [属性] int,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード詳細代行見積担当者ファイル] (
    [パスワード] nvarchar(255),
    [グループ] bit,
    [区分] nvarchar(255),
    [担当者コード] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード詳細担当者ファイル] (
    [パスワード] nvarchar(255),
    [グループ] bit,
    [区分] nvarchar(255),
    [担当者コード] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード詳細設定ファイル] (
    [パスワード] nvarchar(255),
    [グループ] nvarchar(255),
    [仮登録フラグ] bit,
    [コード] nvarchar(255),
    [状態] bit,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [パスワード詳細設定マスタ] (
    [内容] nvarchar(2000),
    [コード] nvarchar(255),
    [区分] nvarchar(255)
);

CREATE TABLE [パスワード項目マスタ] (
    [ID] nvarchar(255),
    [タブNO] nvarchar(255),
    [項目NO] nvarchar(255),
    [表示順] nvarchar(255),
    [項目名称] nvarchar(255),
    [表示] nvarchar(255),
    [項目名] nvarchar(255)
);

CREATE TABLE [パスワード項目設定マスタ] (
    [階層] int,
    [グループNo] nvarchar(255),
    [項目NO] nvarchar(255),
    [ID] nvarchar(255)
);

CREATE TABLE [パターン労務単価マスタ] (
    [パターンコード] decimal(18,0),
    [労務区分] nvarchar(255),
    [労務名称] nvarchar(255),
    [労務単価_原価] decimal(18,4),
    [労務単価_見積] decimal(18,4)
);

CREATE TABLE [パターン設定マスタ] (
    [位置] int,
    [パターン名称] nvarchar(255),
    [備考] nvarchar(2000),
    [分類] nvarchar(255),
    [パターンコード] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [パターン詳細設定マスタ] (
    [パターンコード] int,
    [中分類コード] nvarchar(255),
    [基準単価_原価率] decimal(18,4),
    [基準単価_見積率] decimal(18,4),
    [定価_原価率] decimal(18,4),
    [定価_見積率] decimal(18,4),
    [拾い数量_原価率] decimal(18,4),
    [拾い数量_見積率] decimal(18,4),
    [歩掛調整率] decimal(18,4),
    [雑材率] decimal(18,4),
    [その他率] decimal(18,4),
    [利益率] decimal(18,4)
);

CREATE TABLE [ランク連携マスタ] (
    [ランク] nvarchar(255),
    [パターン名称] nvarchar(255)
);

CREATE TABLE [中分類名マスタ] (
    [大分類コード] nvarchar(255),
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [表示] bit,
    [お気に入り] bit,
    [税率] nvarchar(255),
    [メーカURL] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [丸め設定ファイル] (
    [コード] nvarchar(255),
    [丸め位置名称] nvarchar(255),
    [丸め処理名称] nvarchar(255),
    [コメント] nvarchar(2000)
);

CREATE TABLE [労務名称マスタ] (
    [労務区分] nvarchar(255),
    [労務名称] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [可変式テーブル] (
    [コード] nvarchar(255),
    [小数点以下桁数] int,
    [説明] nvarchar(2000),
    [クリア] bit,
    [ロウ] decimal(18,4)
);

CREATE TABLE [品名区分２マスタ] (
    [表示位置] nvarchar(255),
    [品名区分名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [商談区分マスタ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [大分類名マスタ] (
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [工種名称マスタ] (
    [工事コード] nvarchar(255),
    [工種名称] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [工種関連分類マスタ] (
    [工事コード] nvarchar(255),
    [行位置] int,
    [大中分類コード] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [承認管理グループマスタ] (
    [ID] nvarchar(255),
    [名称] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [承認管理マスタ] (
    [担当者コード] nvarchar(255),
    [グループID] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [点検経費計算明細ファイル] (
    [明細つなぎ区分] int,
    [行番号] int,
    [選択] bit,
    [名称] nvarchar(255),
    [機器掛率] decimal(18,4),
    [総合掛率] decimal(18,4),
    [計算式] nvarchar(2000),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [点検経費計算管理ファイル] (
    [ID] decimal(18,0),
    [行位置] int,
    [パターン名称] nvarchar(255),
    [端数調整桁] nvarchar(255),
    [端数調整方法] nvarchar(255),
    [登録方法] nvarchar(255),
    [数量セット] bit,
    [単位セット] bit,
    [予備01] nvarchar(255),
    [予備02] nvarchar(255),
    [予備03] nvarchar(255),
    [予備04] nvarchar(255),
    [予備05] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [総括登録_メーカ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [総括登録_備考] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [自動処理明細ファイル] (
    [明細つなぎ区分] int,
    [行番号] int,
    [明細区分] nvarchar(255),
    [親子区分] nvarchar(255),
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [複合単価区分] nvarchar(255),
    [品名コード] nvarchar(255),
    [品目名称] nvarchar(255),
    [規格コード] nvarchar(255),
    [規格名称] nvarchar(255),
    [単位名称] nvarchar(255),
    [拾出数量] decimal(18,4),
    [原価数量補給率] decimal(18,4),
    [原価数量端数調整桁] nvarchar(255),
    [原価数量端数調整方法] nvarchar(255),
    [原価数量] decimal(18,4),
    [見積数量補給率] decimal(18,4),
    [見積数量端数調整桁] nvarchar(255),
    [見積数量端数調整方法] nvarchar(255),
    [見積数量] decimal(18,4),
    [基準単価] decimal(18,4),
    [定価] decimal(18,4),
    [原価掛率] decimal(18,4),
    [原価端数調整桁] nvarchar(255),
    [原価端数調整方法] nvarchar(255),
    [原価単価] decimal(18,4),
    [原価金額] decimal(18,4),
    [見積掛率] decimal(18,4),
    [見積端数調整桁] nvarchar(255),
    [見積端数調整方法] nvarchar(255),
    [見積単価] decimal(18,4),
    [見積金額] decimal(18,4),
    [労務区分1] nvarchar(255),
    [労務区分名称1] nvarchar(255),
    [歩掛1] decimal(18,4),
    [労務区分2] nvarchar(255),
    [労務区分名称2] nvarchar(255),
    [歩掛2] decimal(18,4),
    [労務区分3] nvarchar(255),
    [労務区分名称3] nvarchar(255),
    [歩掛3] decimal(18,4),
    [備考1] nvarchar(2000),
    [備考2] nvarchar(2000),
    [原価計算式] nvarchar(2000),
    [見積計算式] nvarchar(2000),
    [印刷まとめ区分] nvarchar(255),
    [資材区分] nvarchar(255),
    [施工方法区分] nvarchar(255),
    [施工方法] nvarchar(255),
    [施工場所] nvarchar(255),
    [施工率1] decimal(18,4),
    [施工率2] decimal(18,4),
    [施工率3] decimal(18,4),
    [施工率4] decimal(18,4),
    [施工率5] decimal(18,4),
    [施工率6] decimal(18,4),
    [施工率7] decimal(18,4),
    [施工率8] decimal(18,4),
    [施工率9] decimal(18,4),
    [雑材率] decimal(18,4),
    [その他率] decimal(18,4),
    [複合単価計算式] nvarchar(2000),
    [複合単価計算式名称] nvarchar(2000),
    [複合原価単価] decimal(18,4),
    [複合見積単価] decimal(18,4),
    [主副単価計算式] nvarchar(2000),
    [主副単価計算式名称] nvarchar(2000),
    [主副原価単価] decimal(18,4),
    [主副見積単価] decimal(18,4),
    [資材マスタ名称] nvarchar(255),
    [資材マスタコード] nvarchar(255),
    [ユニークコード] nvarchar(255),
    [建設物価単価設定位置] nvarchar(255),
    [建設物価コード] nvarchar(255),
    [建設物価単価] decimal(18,4),
    [建設物価ページ] nvarchar(255),
    [積算資料単価設定位置] nvarchar(255),
    [積算資料コード] nvarchar(255),
    [積算資料単価] decimal(18,4),
    [積算資料ページ] nvarchar(255),
    [メーカー１] nvarchar(255),
    [受発注コード１] nvarchar(255),
    [実行予算１] decimal(18,4),
    [発注コード１] nvarchar(255),
    [メーカー２] nvarchar(255),
    [受発注コード２] nvarchar(255),
    [実行予算２] decimal(18,4),
    [発注コード２] nvarchar(255),
    [メーカー３] nvarchar(255),
    [受発注コード３] nvarchar(255),
    [実行予算３] decimal(18,4),
    [発注コード３] nvarchar(255),
    [決定発注先] nvarchar(255),
    [自動発生単価１] decimal(18,4),
    [自動発生単価２] decimal(18,4),
    [CINETコード] nvarchar(255),
    [計算指定区分] nvarchar(255),
    [単価変更区分] decimal(18,4),
    [配管呼び径] nvarchar(255),
    [配管仕様] nvarchar(2000),
    [配管寸法1] decimal(18,4),
    [配管寸法2] decimal(18,4),
    [配管寸法3] decimal(18,4),
    [一本の長さ] decimal(18,4),
    [発生] nvarchar(255),
    [品目区切り] nvarchar(255),
    [丸め調整位置] nvarchar(255),
    [上小計位置] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [自動処理管理ファイル] (
    [ID] decimal(18,0),
    [位置] int,
    [ﾊﾟﾀｰﾝ名称] nvarchar(255),
    [備考] nvarchar(2000),
    [分類] nvarchar(255),
    [指定項目自動発生] bit,
    [資材並び替え] bit,
    [同一資材集計] bit,
    [計算行再計算] bit,
    [小計行発生] bit,
    [小計行丸め] bit,
    [全体計丸め] bit,
    [計算行項目金額ゼロ削除] bit,
    [明細入力画面を離れる時に必ず実行する] bit,
    [見積金端数調整桁] nvarchar(255),
    [見積金端数調整方法] nvarchar(255),
    [原価金端数調整桁] nvarchar(255),
    [原価金端数調整方法] nvarchar(255),
    [原価金額の丸め調整も行う] bit,
    [材工複合切替え] nvarchar(255),
    [指定項目削除] bit,
    [計行削除] bit,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [予備01] nvarchar(255),
    [予備02] nvarchar(255),
    [予備03] nvarchar(255),
    [予備04] nvarchar(255),
    [予備05] nvarchar(255)
);

CREATE TABLE [自社名マスタ] (
    [自社コード] nvarchar(255),
    [行番号] int,
    [印刷文字] nvarchar(255),
    [サイズ] nvarchar(255),
    [フォント名] nvarchar(255),
    [スタイル(bold)] bit,
    [スタイル(italic)] bit,
    [文字横配置] nvarchar(255),
    [文字縦配置] nvarchar(255)
);

CREATE TABLE [自社名管理マスタ] (
    [自社コード] nvarchar(255),
    [管理名称] nvarchar(255),
    [表示順] int,
    [識別名] nvarchar(255),
    [分類] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [表示名称テーブル] (
    [名称] nvarchar(255),
    [フォーム名] nvarchar(255),
    [コントロール名] nvarchar(255),
    [インデックス] nvarchar(255),
    [カラム位置] nvarchar(255),
    [ロウ位置] nvarchar(255)
);

CREATE TABLE [表示名称テーブル2] (
    [SYSNO] nvarchar(255),
    [画面NO] nvarchar(255),
    [コントロールNO] nvarchar(255),
    [項目NO] nvarchar(255),
    [標準項目名] nvarchar(255),
    [表示項目名] nvarchar(255),
    [COL名称] nvarchar(255),
    [表示順] int,
    [表示区分] bit,
    [表示区分2] bit,
    [必須] bit,
    [列幅] int,
    [高さ] int,
    [文字サイズ] decimal(18,4),
    [境界線] bit,
    [コメント] nvarchar(2000),
    [初期値] nvarchar(255),
    [データ型] nvarchar(255),
    [文字数] nvarchar(255),
    [入力可] nvarchar(255)
);

CREATE TABLE [表紙登録_備考] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_工事名] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_工事名２] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_工期] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_支払条件] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_施工場所] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_有効期限] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_構造] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項01] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項02] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項03] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項04] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項05] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項06] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項07] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項08] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項09] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項10] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項201] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項202] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項203] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項204] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項205] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項206] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項207] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項208] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項209] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_特記事項210] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_用途] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_管理番号] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_落札会社] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [表紙登録_見積種類] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [複合単価設定マスタ] (
    [資材マスタファイル名] nvarchar(255),
    [位置] int,
    [使用有無] int,
    [中分類コード] nvarchar(255),
    [端数調整桁] nvarchar(255),
    [端数調整方法] nvarchar(255),
    [コメント] nvarchar(2000)
);

CREATE TABLE [見積仕様ファイル] (
    [明細つなぎ区分] int,
    [行番号] decimal(18,4),
    [見積仕様] nvarchar(2000),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [見積仕様管理ファイル] (
    [行番号] int,
    [明細つなぎ区分] int,
    [パターン名称] nvarchar(255),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [見積明細コメントマスタ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積明細仕様マスタ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積明細備考2マスタ] (
    [行位置] int,
    [備考名称] nvarchar(2000),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [No] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積明細備考マスタ] (
    [行位置] int,
    [備考名称] nvarchar(2000),
    [歩掛り調整率] decimal(18,4),
    [単価調整率] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [No] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積明細品名マスタ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積明細規格マスタ] (
    [位置] nvarchar(255),
    [名称] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [見積書印刷標準マスタ] (
    [端末番号] nvarchar(255),
    [印刷フラグ] nvarchar(255),
    [部数] int,
    [日付設定] nvarchar(255),
    [提出先敬称] nvarchar(255),
    [自社名印字] bit,
    [自社コード] int,
    [消費税付加] bit,
    [ページ番号] bit,
    [ページ番号表紙連番] bit,
    [ページ番号内訳書連番] bit,
    [ページ番号工種毎] bit,
    [数量印字] bit,
    [金額印字] bit,
    [内訳合計行印字] bit,
    [内訳合計行名称] nvarchar(255),
    [内訳合計行印字位置] nvarchar(255),
    [内訳階層括弧付け] bit,
    [子孫レベル1開始] nvarchar(255),
    [子孫レベル1終了] nvarchar(255),
    [子孫レベル1ページ切り替え] bit,
    [子孫レベル2開始] nvarchar(255),
    [子孫レベル2終了] nvarchar(255),
    [子孫レベル2ページ切り替え] bit,
    [子孫レベル3開始] nvarchar(255),
    [子孫レベル3終了] nvarchar(255),
    [子孫レベル3ページ切り替え] bit,
    [子孫レベル4開始] nvarchar(255),
    [子孫レベル4終了] nvarchar(255),
    [子孫レベル4ページ切り替え] bit,
    [明細書合計行印字] bit,
    [明細書合計行名称] nvarchar(255),
    [明細書合計行印字位置] nvarchar(255),
    [明細書行番号] bit,
    [明細書行番号計行] bit,
    [明細書行番号空白行] bit,
    [明細書行番号数量無し行] bit,
    [明細書数量空白] bit,
    [明細書単価空白] bit,
    [明細書金額空白] bit,
    [明細書同一商品名まとめ] bit,
    [明細書同一規格名まとめ] bit,
    [明細書同一分類名まとめ] bit,
    [明細書同一商品名] bit,
    [明細書同一商品名置き換え] bit,
    [明細書同一商品名空白] bit,
    [印刷名称] nvarchar(255),
    [工期を優先] bit,
    [明細書型番印刷] bit,
    [明細書定価印刷] bit,
    [内訳数量1単価印字] bit,
    [明細数量1単価印字] bit,
    [明細書子金額印字なし] bit,
    [明細書子括弧付け] bit,
    [明細書子開始括弧文字] nvarchar(255),
    [明細書子終了括弧文字] nvarchar(255),
    [単位空白時数量1印字なし] bit,
    [内訳書単位空白時数量1印字なし] bit,
    [内訳書行番号印字] bit,
    [内訳書NET金額印字] bit,
    [改ページロゴ] bit
);

CREATE TABLE [計算式変換テーブル] (
    [式値] nvarchar(255),
    [小数点以下桁数] int,
    [ロウ] decimal(18,4),
    [クリア] bit,
    [説明] nvarchar(2000),
    [使用有無] bit
);

CREATE TABLE [資材マスタ名称ファイル] (
    [CD] nvarchar(255),
    [名称] nvarchar(255),
    [ファイル名] nvarchar(255),
    [サーバー名] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [金額率調整ファイル] (
    [コード] nvarchar(255),
    [名称] nvarchar(255),
    [率] decimal(18,4)
);

CREATE TABLE [雛形工種ファイル] (
    [明細つなぎ区分] int,
    [行位置] int,
    [工事コード] nvarchar(255),
    [工事名称] nvarchar(255),
    [明細コード] int,
    [売価単価] decimal(18,4),
    [売価金額] decimal(18,4),
    [原価単価] decimal(18,4),
    [原価金額] decimal(18,4),
    [数量] decimal(18,4),
    [単位] nvarchar(255),
    [工数合計] decimal(18,4),
    [レコード区分] nvarchar(255),
    [親子区分] nvarchar(255),
    [明細行数] int,
    [備考] nvarchar(2000),
    [粗利] decimal(18,4),
    [粗利率] decimal(18,4)
);

CREATE TABLE [雛形工種管理ファイル] (
    [行番号] int,
    [明細つなぎ区分] int,
    [雛形名称] nvarchar(255),
    [登録日付] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);

CREATE TABLE [雛形明細ファイル] (
    [明細つなぎ区分] int,
    [行番号] decimal(18,4),
    [明細区分] nvarchar(255),
    [親子区分] nvarchar(255),
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [複合単価区分] nvarchar(255),
    [品名コード] nvarchar(255),
    [品目名称] nvarchar(255),
    [規格コード] nvarchar(255),
    [規格名称] nvarchar(255),
    [単位名称] nvarchar(255),
    [拾出数量] decimal(18,4),
    [原価数量補給率] decimal(18,4),
    [原価数量端数調整桁] nvarchar(255),
    [原価数量端数調整方法] nvarchar(255),
    [原価数量] decimal(18,4),
    [見積数量補給率] decimal(18,4),
    [見積数量端数調整桁] nvarchar(255),
    [見積数量端数調整方法] nvarchar(255),
    [見積数量] decimal(18,4),
    [基準単価] decimal(18,4),
    [定価] decimal(18,4),
    [原価掛率] decimal(18,4),
    [原価端数調整桁] nvarchar(255),
    [原価端数調整方法] nvarchar(255),
    [原価単価] decimal(18,4),
    [原価金額] decimal(18,4),
    [見積掛率] decimal(18,4),
    [見積端数調整桁] nvarchar(255),
    [見積端数調整方法] nvarchar(255),
    [見積単価] decimal(18,4),
    [見積金額] decimal(18,4),
    [労務区分1] nvarchar(255),
    [労務区分名称1] nvarchar(255),
    [歩掛1] decimal(18,4),
    [労務区分2] nvarchar(255),
    [労務区分名称2] nvarchar(255),
    [歩掛2] decimal(18,4),
    [労務区分3] nvarchar(255),
    [労務区分名称3] nvarchar(255),
    [歩掛3] decimal(18,4),
    [備考1] nvarchar(2000),
    [備考2] nvarchar(2000),
    [原価計算式] nvarchar(2000),
    [見積計算式] nvarchar(2000),
    [印刷まとめ区分] nvarchar(255),
    [資材区分] nvarchar(255),
    [施工方法区分] nvarchar(255),
    [施工方法] nvarchar(255),
    [施工場所] nvarchar(255),
    [施工率1] decimal(18,4),
    [施工率2] decimal(18,4),
    [施工率3] decimal(18,4),
    [施工率4] decimal(18,4),
    [施工率5] decimal(18,4),
    [施工率6] decimal(18,4),
    [施工率7] decimal(18,4),
    [施工率8] decimal(18,4),
    [施工率9] decimal(18,4),
    [雑材率] decimal(18,4),
    [その他率] decimal(18,4),
    [複合単価計算式] nvarchar(2000),
    [複合単価計算式名称] nvarchar(2000),
    [複合原価単価] decimal(18,4),
    [複合見積単価] decimal(18,4),
    [主副単価計算式] nvarchar(2000),
    [主副単価計算式名称] nvarchar(2000),
    [主副原価単価] decimal(18,4),
    [主副見積単価] decimal(18,4),
    [資材マスタ名称] nvarchar(255),
    [資材マスタコード] nvarchar(255),
    [ユニークコード] decimal(18,0),
    [建設物価単価設定位置] nvarchar(255),
    [建設物価コード] nvarchar(255),
    [建設物価単価] decimal(18,4),
    [建設物価ページ] nvarchar(255),
    [積算資料単価設定位置] nvarchar(255),
    [積算資料コード] nvarchar(255),
    [積算資料単価] decimal(18,4),
    [積算資料ページ] nvarchar(255),
    [メーカー１] nvarchar(255),
    [受発注コード１] nvarchar(255),
    [実行予算１] decimal(18,4),
    [発注コード１] nvarchar(255),
    [メーカー２] nvarchar(255),
    [受発注コード２] nvarchar(255),
    [実行予算２] decimal(18,4),
    [発注コード２] nvarchar(255),
    [メーカー３] nvarchar(255),
    [受発注コード３] nvarchar(255),
    [実行予算３] decimal(18,4),
    [発注コード３] nvarchar(255),
    [決定発注先] nvarchar(255),
    [自動発生単価１] decimal(18,4),
    [自動発生単価２] decimal(18,4),
    [CINETコード] nvarchar(255),
    [計算指定区分] nvarchar(255),
    [単価変更区分] decimal(18,4),
    [配管呼び径] nvarchar(255),
    [配管仕様] nvarchar(2000),
    [配管寸法1] decimal(18,4),
    [配管寸法2] decimal(18,4),
    [配管寸法3] decimal(18,4),
    [一本の長さ] decimal(18,4),
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [雛形明細管理ファイル] (
    [行番号] decimal(18,4),
    [明細つなぎ区分] int,
    [雛形名称] nvarchar(255),
    [登録日付] datetime,
    [分類] nvarchar(255),
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255)
);
