CREATE TABLE [メーカーマスタ] (
    [位置] nvarchar(255),
    [メーカー名] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [中分類名マスタ] (
    [位置] nvarchar(255),
    [中分類名] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [大分類名マスタ] (
    [位置] nvarchar(255),
    [大分類名] nvarchar(255),
    [削除フラグ] bit DEFAULT 0,
    [登録日] datetime,
    [更新日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新ユーザ] nvarchar(255),
    [NO] int IDENTITY(1,1) PRIMARY KEY
);

CREATE TABLE [資材マスタ] (
    [メーカー名] nvarchar(255),
    [大分類名] nvarchar(255),
    [中分類名] nvarchar(255),
    [表示順] nvarchar(255),
    [商品コード] nvarchar(255),
    [商品名] nvarchar(255),
    [規格名] nvarchar(255),
    [定価] decimal(18,4),
    [原価] decimal(18,4),
    [売価] decimal(18,4),
    [単位] nvarchar(255),
    [コメント] nvarchar(2000),
    [スペック] nvarchar(2000),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] int DEFAULT 0
);
