CREATE TABLE [建設物価中分類名称マスタ] (
    [中分類コード] nvarchar(255),
    [中分類名称] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [建設物価単位名称マスタ] (
    [単位名称] nvarchar(255),
    [単位コード] nvarchar(255)
);

CREATE TABLE [建設物価大分類名称マスタ] (
    [大分類コード] nvarchar(255),
    [大分類名称] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [建設物価小分類名称マスタ] (
    [小分類コード] nvarchar(255),
    [小分類名称（正式）] nvarchar(255),
    [小分類名称（省略）] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);

CREATE TABLE [建設物価履歴マスタ] (
    [コード] decimal(18,0),
    [名称] nvarchar(255),
    [登録日] datetime
);

CREATE TABLE [建設物価資材マスタ] (
    [品目コード] nvarchar(255),
    [品目名] nvarchar(255),
    [規格名] nvarchar(255),
    [流通段階] nvarchar(255),
    [取引区分] nvarchar(255),
    [荷渡し場所] nvarchar(255),
    [単位コード] nvarchar(255),
    [都市コード] nvarchar(255),
    [単価の種類] nvarchar(255),
    [単価] decimal(18,4),
    [ページ] int,
    [注記] nvarchar(255),
    [運用年月] nvarchar(255),
    [履歴コード] decimal(18,0),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);
