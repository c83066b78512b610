CREATE TABLE [積算資料中分類名称マスタ] (
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [大分類コード] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [積算資料単位名称マスタ] (
    [単位コード] nvarchar(255),
    [単位名称] nvarchar(255)
);

CREATE TABLE [積算資料大分類名称マスタ] (
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [積算資料小分類名称マスタ] (
    [小分類コード] nvarchar(255),
    [小分類名称] nvarchar(255),
    [大分類コード] nvarchar(255),
    [中分類コード] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [積算資料履歴マスタ] (
    [コード] decimal(18,0),
    [名称] nvarchar(255),
    [登録日] datetime,
    [登録日1] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);

CREATE TABLE [積算資料資材マスタ] (
    [資材コード] nvarchar(255),
    [品目名称] nvarchar(255),
    [規格名称] nvarchar(255),
    [単位名称] nvarchar(255),
    [単価] decimal(18,4),
    [備考] nvarchar(2000),
    [対象都市] nvarchar(255),
    [号数] nvarchar(255),
    [掲載ページ] int,
    [掲載都市名] nvarchar(255),
    [単位コード] nvarchar(255),
    [都市コード] nvarchar(255),
    [流通区分コード] nvarchar(255),
    [取引数量コード] nvarchar(255),
    [荷渡コード] nvarchar(255),
    [誌別コード] nvarchar(255),
    [大分類コード] nvarchar(255),
    [中分類コード] nvarchar(255),
    [小分類コード] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);
