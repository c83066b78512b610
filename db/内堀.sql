CREATE TABLE [状況マスタ] (
    [状況コード] nvarchar(255),
    [状況] nvarchar(255),
    [表示色] nvarchar(255),
    [登録日] datetime,
    [登録ユーザ] nvarchar(255),
    [更新日] datetime,
    [更新ユーザ] nvarchar(255),
    [削除フラグ] bit DEFAULT 0
);
