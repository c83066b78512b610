Imports MelleRa
Imports MelleRa.DBA

''' <summary>One test a job (the one through Helper on the SQL Server stand-in is in HelperTests), through MelleRa's own code.</summary>
Public Class JobTests
    Inherits Sandboxed

    <Fact>
    Public Sub ConnectionTextFromDataBaseChangeXml()
        WriteSection("Honmaru", "127.0.0.1,1433", "sa", "pw")
        ' System "1" reads the Honmaru section. The text always carries a 60-second Connection
        ' Timeout, and the catalog comes from the second argument.
        Assert.Equal("Data Source=127.0.0.1,1433;User ID=sa;Password=pw;Connection Timeout=60;Initial Catalog=外堀;", MakingConnection.ConnectionText("1", "外堀"))
    End Sub

    <Fact>
    Public Sub ConnectionTextWithoutDataBaseChangeXml()
        ' PELRIMEX's own file, then the ini file of system "1" (this kernel is 6.x), then app.config.
        WriteSection("PELRIMEX", "127.0.0.1,1434", "px", "pw", "DataBaseChangePELRIMEX.xml")
        Assert.Equal("Data Source=127.0.0.1,1434;User ID=px;Password=pw;Connection Timeout=60;Initial Catalog=PX;", MakingConnection.ConnectionText("PELRIMEX", "PX"))

        ' Each test gets a fresh sandbox, so DataBaseChange.xml has no Honmaru section and system
        ' "1" goes on to honmaru_reg.ini, whose keys carry the "honmaru_" prefix.
        Directory.CreateDirectory(IniFolder())
        File.WriteAllLines(Path.Combine(IniFolder(), "honmaru_reg.ini"), {"[Reg]", "honmaru_ServerName=127.0.0.1,1435", "honmaru_LoginID=hm", "honmaru_Password=pw"})
        Assert.Equal("Data Source=127.0.0.1,1435;User ID=hm;Password=pw;Connection Timeout=60;Initial Catalog=大手門;", MakingConnection.ConnectionText("1", "大手門"))

        ' With neither a settings file nor an ini file, the text has only Data Source and Initial
        ' Catalog, with no login.
        Assert.Equal("Data Source=127.0.0.1,1;Initial Catalog=内堀;", MakingConnection.ConnectionText("0", "内堀"))
    End Sub

    <Fact>
    Public Sub ObjectsOfEachConnector()
        ' OleDb is left out: Mono has no OLE DB provider (its OleDbFactory.Instance is Nothing).
        Dim expected = {
            (DbCommon.ConnectionType.SqlServer, "SqlConnection", "SqlCommand", "SqlDataAdapter", "SqlParameter"),
            (DbCommon.ConnectionType.MySQL, "MySqlConnection", "MySqlCommand", "MySqlDataAdapter", "MySqlParameter"),
            (DbCommon.ConnectionType.ODBC, "OdbcConnection", "OdbcCommand", "OdbcDataAdapter", "OdbcParameter"),
            (DbCommon.ConnectionType.Oracle, "OracleConnection", "OracleCommand", "OracleDataAdapter", "OracleParameter")}
        Try
            For Each e In expected
                ' Connector is shared state, and each factory call below builds objects of the
                ' connector's type.
                DbCommon.Connector = e.Item1
                Dim con = DbCommon.CreateDatabase()
                Assert.Equal({e.Item2, e.Item3, e.Item4, e.Item5},
                             {con.GetType().Name, DbCommon.CreateCommand().GetType().Name, DbCommon.CreateAdapter().GetType().Name, DbCommon.CreateParameter().GetType().Name})
                ' CreateCommand(con) binds the new command to that exact connection object.
                Assert.Same(con, DbCommon.CreateCommand(con).Connection)
            Next
        Finally
            ' Resetting Connector to SqlServer keeps the choice from leaking into later tests.
            DbCommon.Connector = DbCommon.ConnectionType.SqlServer
        End Try
    End Sub

    <Fact>
    Public Sub SqlTextHelpers()
        Assert.Equal("a = 1 AND", SqlCommon.JoinAND("a = 1"))
        Assert.Equal("'O''Neil'", SqlCommon.NullStrConvForVC("O'Neil"))
        ' In number mode, empty entries are dropped and spaces are trimmed before joining.
        Assert.Equal("1,2", SqlCommon.ArrayToSQLString(New ArrayList From {"1", "", " 2 "}))
        ' With False each entry is quoted and its single quote doubled.
        Assert.Equal("'a''b','c'", SqlCommon.ArrayToSQLString(New ArrayList From {"a'b", "c"}, False))
        ' The yyyymmdd number is written with slashes, and the next line turns it back into an
        ' 8-digit number.
        Assert.Equal("2024/05/01", SqlCommon.DateNumToDateStr(20240501))
        Assert.Equal("20240501", SqlCommon.DateStrToDateNum("2024/05/01"))
    End Sub

    <Fact>
    Public Sub ValueOfTheNamedItem()
        Dim dt As New DataTable
        dt.Columns.Add("項目名")
        dt.Columns.Add("値")
        dt.Rows.Add("開始日", "2024/04/01")
        dt.Rows.Add("担当's", "田中")
        ' A name containing a single quote is still matched literally.
        Assert.Equal("田中", Utility.GetConditionData(dt, "担当's"))
        ' A name with no row gives "".
        Assert.Equal("", Utility.GetConditionData(dt, "終了日"))
    End Sub

    <Fact>
    Public Sub EmptyValueOfTheNamedItem()
        Dim dt As New DataTable
        dt.Columns.Add("項目名")
        dt.Columns.Add("値")
        dt.Rows.Add("終了日", DBNull.Value)
        ' A row whose value is DBNull also gives "".
        Assert.Equal("", Utility.GetConditionData(dt, "終了日"))
    End Sub

    <Fact>
    Public Sub AppSettings()
        Assert.Equal("Data Source=127.0.0.1,1;Initial Catalog=外堀;", ConfigSettings.ConnectString("acSotobori"))
        Assert.Equal("templates/sample.xls", ConfigSettings.Sample_TemplatePath)
        ' An empty setting gives the default passed in, while a missing key with no default gives
        ' "".
        Assert.Equal("-", ConfigSettings.SafeConfigString("appSettings", "Empty", "-"))
        Assert.Equal("", ConfigSettings.SafeConfigString("appSettings", "Missing"))
    End Sub

End Class
