Imports System.Data.SqlClient
Imports MelleRa
Imports MelleRa.DBA

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<CollectionDefinition("stand-in")>
Public Class StandInCollection
    Implements ICollectionFixture(Of StandIn)
End Class

''' <summary>The SQL Server calls the program makes, against the stand-in: SqlConnection as 001
''' opens it, MelleRa's Helper as the data access classes use it, SytaVan's catalog reads.</summary>
<Collection("stand-in")>
Public Class SqlServerTests

    Private ReadOnly _server As StandIn

    Public Sub New(server As StandIn)
        _server = server
    End Sub

    Private Shared Function Param(name As String, value As Object) As IDataParameter
        Return Helper.CreateHasSettedParameter(name, value)
    End Function

    Private Shared Sub AddComment(tran As IDbTransaction, name As String, deleted As Integer, registered As Date)
        Assert.Equal(1, Helper.ExecuteNonQuery(tran, CommandType.Text,
            "INSERT INTO dbo.見積明細コメントマスタ (位置, 名称, 削除フラグ, 登録日) VALUES (@Ichi, @Name, @DelFlg, @Date)",
            Param("Ichi", "1"), Param("Name", name), Param("DelFlg", deleted), Param("Date", registered)))
    End Sub

    ''' <summary>Adds comments (name, registration date) in one committed transaction.</summary>
    Private Shared Sub AddCommitted(ParamArray rows As Object())
        Dim conn = Helper.GetConnection()
        conn.Open()
        Using tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            For i = 0 To rows.Length - 1 Step 2
                AddComment(tran, CStr(rows(i)), 0, CDate(rows(i + 1)))
            Next
            tran.Commit()
        End Using
        conn.Close()
    End Sub

    <Fact>
    Public Sub ConnectionCheckNeedsTheRightPasswordAndDatabase()
        Assert.True(DBUpdateTool.Utility.CechkDbConnection(_server.ServerName, "外堀", StandIn.LoginID, _server.Password))
        Assert.False(DBUpdateTool.Utility.CechkDbConnection(_server.ServerName, "外堀", StandIn.LoginID, "wrong"))
        Assert.False(DBUpdateTool.Utility.CechkDbConnection(_server.ServerName, "存在しないDB", StandIn.LoginID, _server.Password))
        Using conn As New SqlConnection(MakingConnection.ConnectionText("1", "外堀"))
            conn.Open()
            Assert.Equal("外堀", conn.Database)
        End Using
    End Sub

    <Fact>
    Public Sub ParameterisedInsertAndSelectKeepTheDeclaredTypes()
        AddCommitted("型確認", New Date(2024, 3, 9, 13, 45, 30))

        Dim ds = Helper.ExecuteDataset(Helper.GetConnection(), CommandType.Text,
            "SELECT TOP 1 NO, 名称, 削除フラグ, 登録日 FROM 見積明細コメントマスタ WHERE 名称 = @Name ORDER BY NO DESC",
            Param("name", "型確認"))
        Dim row = ds.Tables(0).Rows(0)
        Assert.IsType(Of Integer)(row("NO"))
        Assert.Equal(New Date(2024, 3, 9, 13, 45, 30), row("登録日"))
        ' the program reads bits as "True"/"False" (Select Case dr("削除フラグ") : Case "False")
        Assert.IsType(Of Boolean)(row("削除フラグ"))
        Assert.Equal("False", row("削除フラグ").ToString())
    End Sub

    <Fact>
    Public Sub RowCountsInCommittedAndRolledBackTransactions()
        Dim count = Function() CInt(Helper.ExecuteScalar(Helper.GetConnection(), CommandType.Text,
            "SELECT COUNT(*) FROM 見積明細コメントマスタ WHERE 名称 LIKE @Name", Param("Name", "件数%")))
        For Each commit In {False, True}
            Dim conn = Helper.GetConnection()
            conn.Open()
            Dim tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            AddComment(tran, "件数A", 0, Date.Today)
            AddComment(tran, "件数B", 0, Date.Today)
            Assert.Equal(2, Helper.ExecuteNonQuery(tran, CommandType.Text,
                "UPDATE 見積明細コメントマスタ SET 削除フラグ = 'True' WHERE 名称 LIKE @Name", Param("Name", "件数%")))
            Assert.Equal(1, Helper.ExecuteNonQuery(tran, CommandType.Text,
                "DELETE FROM 見積明細コメントマスタ WHERE 名称 = @Name AND 削除フラグ = 'True'", Param("Name", "件数b")))
            If commit Then tran.Commit() Else tran.Rollback()
            conn.Close()
            Assert.Equal(If(commit, 1, 0), count())
        Next
    End Sub

    <Fact>
    Public Sub Style111DateFilterTakesWholeDays()
        AddCommitted("日付前", New Date(2023, 12, 31, 23, 59, 0), "日付当日", New Date(2024, 1, 1, 18, 0, 0))
        Dim ds = Helper.ExecuteDataset(Helper.GetConnection(), CommandType.Text,
            "SELECT 名称 FROM 見積明細コメントマスタ WHERE ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @St) AND ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @En) AND 名称 LIKE N'日付%'",
            Param("St", "2024/01/01"), Param("En", "2024/01/01"))
        Assert.Equal({"日付当日"}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("名称"))).ToArray())
    End Sub

    <Fact>
    Public Sub FailingStatementRaisesSqlException()
        Dim failure = Assert.Throws(Of SqlException)(Function() Helper.ExecuteDataset(Helper.GetConnection(), CommandType.Text,
            "SELECT * FROM 存在しないテーブル"))
        Assert.Equal(208, failure.Number)
    End Sub

    <Fact>
    Public Sub SpRenameAsTheUpdateToolRunsIt()
        ' frmMain reads the third column of 自動処理管理ファイル from the catalog, then renames it.
        Dim columnName = Function() CStr(New SytaVan.BR.brSysobjects().SelectListData2("2", "自動処理管理ファイル", "", "").Rows(2)("カラム名"))
        Assert.Equal("ﾊﾟﾀｰﾝ名称", columnName())
        Using conn As New SqlConnection(MakingConnection.ConnectionText("1", "外堀", ""))
            conn.Open()
            Dim cmd As New SqlCommand("EXEC sp_rename '自動処理管理ファイル.ﾊﾟﾀｰﾝ名称', 'パターン名称', 'COLUMN'  ", conn)
            cmd.ExecuteNonQuery()
        End Using
        Assert.Equal("パターン名称", columnName())
    End Sub

    <Fact>
    Public Sub CatalogShowsTablesSessionsAndObjectIds()
        Using br As New SytaVan.BR.brSysobjects
            Dim tables = br.SelectListData("2")
            Assert.Contains(tables.Rows.Cast(Of DataRow)(), Function(r) CStr(r(0)) = "見積明細コメントマスタ")
            Dim conn = Helper.GetConnection()
            conn.Open()
            Try
                Dim sessions = br.SelectListData4()
                Assert.Contains(sessions.Rows.Cast(Of DataRow)(), Function(r) CStr(r("データベース名")) = "外堀" AndAlso CStr(r("ホスト名")) <> "")
            Finally
                conn.Close()
            End Try
            Assert.IsNotType(Of DBNull)(br.SelectListData3("3", "見積明細データ").Rows(0)(0))
            Assert.IsType(Of DBNull)(br.SelectListData3("3", "存在しないテーブル").Rows(0)(0))
        End Using
    End Sub

End Class
