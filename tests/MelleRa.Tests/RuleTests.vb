Imports System.Reflection
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen

''' <summary>The branches the connection texts rest on, and the edge cases of the SQL text helpers.</summary>
Public Class RuleTests
    Inherits Sandboxed

    ''' <summary>
    ''' Text gives the full form that ConnectionText returns when the server, login and password are
    ''' all found.
    ''' </summary>
    Private Shared Function Text(server As String, login As String, password As String, catalog As String) As String
        Return "Data Source=" & server & ";User ID=" & login & ";Password=" & password & ";Connection Timeout=60;Initial Catalog=" & catalog & ";"
    End Function

    <Theory>
    <InlineData("0", "Kihon")>
    <InlineData("2", "Ninomaru")>
    <InlineData("3", "Kabuto")>
    <InlineData("4", "Tatemono2")>
    Public Sub EachSystemReadsItsOwnSection(systemNo As String, section As String)
        ' The Honmaru section is written too, so the assertion shows each system reads its own
        ' section rather than Honmaru's.
        WriteSection("Honmaru", "honmaru", "sa", "pw")
        WriteSection(section, "127.0.0.1,2", "u" & systemNo, "p" & systemNo)
        Assert.Equal(Text("127.0.0.1,2", "u" & systemNo, "p" & systemNo, "DB"), MakingConnection.ConnectionText(systemNo, "DB"))
    End Sub

    <Fact>
    Public Sub ShizaiUsesHonmarusLoginOnTheGivenServer()
        WriteSection("Honmaru", "127.0.0.1,1", "sa", "pw")
        Assert.Equal(Text("127.0.0.1,1", "sa", "pw", "積算資料マスタ"), MakingConnection.ConnectionText("Shizai", "積算資料マスタ"))
        ' Shizai keeps Honmaru's login; a third argument replaces only the server.
        Assert.Equal(Text("127.0.0.1,9", "sa", "pw", "積算資料マスタ"), MakingConnection.ConnectionText("Shizai", "積算資料マスタ", "127.0.0.1,9"))
    End Sub

    <Fact>
    Public Sub MissingValueInTheXmlLeavesOnlyTheCatalog()
        WriteSection("Honmaru", "127.0.0.1,1", "sa", Nothing)
        ' With the password missing, nothing but the catalog is written. An unknown system such as
        ' "9" loses even the catalog name.
        Assert.Equal("Initial Catalog=外堀;", MakingConnection.ConnectionText("1", "外堀"))
        Assert.Equal("Initial Catalog=;", MakingConnection.ConnectionText("9", "外堀"))
    End Sub

    <Fact>
    Public Sub CloudSystemsOpenThroughMySql()
        WriteSection("Honmaru", "127.0.0.1,1", "sa", "pw")
        WriteSection("CloudSC", "127.0.0.1,3", Nothing, Nothing)
        XmlManagement.Save_ConditionValue("", "", "CloudSC", "DBName", "SC", "", "DataBaseChange.xml")
        WriteSection("CloudDR", "127.0.0.1,4", Nothing, Nothing)
        ' Cloud systems use the fixed login shown whatever their section holds, so the second
        ' argument is ignored. CloudSC takes its catalog from its own DBName, and CloudDR uses
        ' BuildInfo.
        Assert.Equal(Text("127.0.0.1,3", "root", "YOUR_DB_PASSWORD", "SC"), MakingConnection.ConnectionText("CloudSC", "ignored"))
        Assert.Equal(Text("127.0.0.1,4", "root", "YOUR_DB_PASSWORD", "BuildInfo"), MakingConnection.ConnectionText("CloudDR", "ignored"))
        Try
            ' The Finally puts the shared Connector back to SqlServer after a MySQL connection is
            ' built.
            Assert.Equal("MySqlConnection", Helper.GetConnection("CloudSC", "ignored").GetType().Name)
        Finally
            DbCommon.Connector = DbCommon.ConnectionType.SqlServer
        End Try

        ' Without DataBaseChange.xml: the builder's text for the local tunnel end, same login and catalog.
        File.Delete(Path.Combine(Temp, "TeltavikDataService", "DataBaseChange.xml"))
        ' Without the file, CloudAR gets key=value text in the MySQL form, with lowercase keys,
        ' port 13306 and the BuildInfo database.
        Assert.Equal("server=127.0.0.1;port=13306;user id=root;password=YOUR_DB_PASSWORD;database=BuildInfo", MakingConnection.ConnectionText("CloudAR", "ignored"))
    End Sub

    <Fact>
    Public Sub PelrimexReadsItsOwnFileBesideDataBaseChangeXml()
        WriteSection("PELRIMEX", "127.0.0.1,1", "sa", "pw")
        WriteSection("PELRIMEX", "127.0.0.1,5", "px", "pw", "DataBaseChangePELRIMEX.xml")
        ' The PELRIMEX section in DataBaseChange.xml is passed over in favour of PELRIMEX's own
        ' file. A third argument replaces only its server.
        Assert.Equal(Text("127.0.0.1,5", "px", "pw", "PX"), MakingConnection.ConnectionText("PELRIMEX", "PX"))
        Assert.Equal(Text("127.0.0.1,6", "px", "pw", "PX"), MakingConnection.ConnectionText("PELRIMEX", "PX", "127.0.0.1,6"))
    End Sub

    <Fact>
    Public Sub SqlClientTextOpensThroughSqlServerWhateverTheCallerNames()
        WriteSection("Honmaru", "127.0.0.1,1433", "sa", "pw")
        ' The SqlClient-form text opens through SQL Server even where a caller names ODBC.
        Dim con = Helper.GetConnection("1", "外堀", , DbCommon.ConnectionType.ODBC)
        ' The text is in SqlClient form, so a SqlConnection comes back even though ODBC was named.
        Assert.IsType(Of SqlClient.SqlConnection)(con)
        Assert.Equal(MakingConnection.ConnectionText("1", "外堀"), con.ConnectionString)
        ' GetConnection returns the connection unopened.
        Assert.Equal(ConnectionState.Closed, con.State)
        ' With no arguments, GetConnection builds the same text here as system "1" with this
        ' catalog.
        Assert.Equal(con.ConnectionString, Helper.GetConnection().ConnectionString)
    End Sub

    <Theory>
    <InlineData("外堀", "外堀")>
    <InlineData("大手門", "大手門")>
    <InlineData("NICE", "NICE")>
    <InlineData("他", "二の丸請求")>
    Public Sub FallbackPicksTheAppSettingOfTheDatabase(dbName As String, catalog As String)
        ' Connector is set to MySQL beforehand; the assertion below shows the fallback path sets
        ' it back to SqlServer.
        DbCommon.Connector = DbCommon.ConnectionType.MySQL
        ' 外堀, 大手門 and NICE each take their own app setting, while any other name, such as 他, takes
        ' 二の丸請求's.
        Assert.Equal("Data Source=127.0.0.1,1;Initial Catalog=" & catalog & ";", MakingConnection.ConnectionText("1", dbName))
        Assert.Equal(DbCommon.ConnectionType.SqlServer, DbCommon.Connector)
    End Sub

    <Fact>
    Public Sub CsvAndXlsTextsForJet()
        ' The CSV folder gets a trailing backslash. The XLS text is compared with the space after
        ' its first semicolon, exactly as produced.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\data\;Extended Properties=""Text;HDR=No;FMT=Delimited""", MakingConnection.ConnectionText("CSV", "C:\data"))
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\a.xls;Extended Properties=""Excel 8.0;HDR=YES""", MakingConnection.ConnectionText("XLS", "C:\a.xls"))
    End Sub

    <Fact>
    Public Sub IniBranchNiceTakesItsDatabaseFromTheFile()
        Directory.CreateDirectory(IniFolder())
        File.WriteAllLines(Path.Combine(IniFolder(), "eigyou_reg.ini"), {"[Reg]", "eigyou_ServerName=127.0.0.1,7", "eigyou_LoginID=ng", "eigyou_Password=pw", "eigyou_DBName=営業"})
        ' NICE reads eigyou_reg.ini including its DBName, so the catalog comes from the file and
        ' the second argument is ignored.
        Assert.Equal(Text("127.0.0.1,7", "ng", "pw", "営業"), MakingConnection.ConnectionText("NICE", "ignored"))
    End Sub

    <Fact>
    Public Sub RegistryBranchOnAnOlderKernel()
        ' Environment.OSVersion is the kernel's; a 5.x kernel takes the registry branch.
        Dim osField = GetType(Environment).GetField("os", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim os = Environment.OSVersion
        ' Replacing Environment's private static "os" field makes OSVersion report a 5.15 kernel
        ' until the Finally restores it.
        osField.SetValue(Nothing, New OperatingSystem(PlatformID.Unix, New Version(5, 15)))
        Try
            ' On this branch the values live as "honmaru_"-prefixed names under
            ' SOFTWARE\ExampleSystems. The Finally deletes the key so later tests do not see it.
            Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\ExampleSystems")
                key.SetValue("honmaru_ServerName", "127.0.0.1,8")
                key.SetValue("honmaru_LoginID", "rg")
                key.SetValue("honmaru_Password", "pw")
            End Using
            Assert.Equal(Text("127.0.0.1,8", "rg", "pw", "外堀"), MakingConnection.ConnectionText("1", "外堀"))
            ' Shizai again keeps the login and takes the given server.
            Assert.Equal(Text("127.0.0.1,9", "rg", "pw", "積算資料マスタ"), MakingConnection.ConnectionText("Shizai", "積算資料マスタ", "127.0.0.1,9"))
            ' A system whose values are missing falls back to app.config.
            Assert.Equal("Data Source=127.0.0.1,1;Initial Catalog=内堀;", MakingConnection.ConnectionText("2", "内堀"))
        Finally
            osField.SetValue(Nothing, os)
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\ExampleSystems", False)
        End Try
    End Sub

    <Fact>
    Public Sub ArrayToSQLStringAcceptsOnlyNumbersInNumberMode()
        ' A sign, a decimal point and an exponent are all accepted as numbers.
        Assert.Equal("1.5,-2,1e3", SqlCommon.ArrayToSQLString(New ArrayList From {"1.5", "-2", "1e3"}))
        ' A single entry that is not a number throws ArgumentException for the whole list.
        Assert.Throws(Of ArgumentException)(Function() SqlCommon.ArrayToSQLString(New ArrayList From {"1", "1;DROP TABLE x"}))
        ' "1,000" is rejected, since a comma inside it would read as two values in the
        ' comma-joined text.
        Assert.Throws(Of ArgumentException)(Function() SqlCommon.ArrayToSQLString(New ArrayList From {"1,000"}))
        ' Nothing and an empty list both give "".
        Assert.Equal("", SqlCommon.ArrayToSQLString(Nothing))
        Assert.Equal("", SqlCommon.ArrayToSQLString(New ArrayList))
    End Sub

    <Fact>
    Public Sub NullStrConvOnDBNullNothingAndText()
        ' NullStrConv doubles single quotes and backslashes in text, and replaces DBNull, Nothing
        ' and "" with the given text.
        Assert.Equal({"-", "-", "-", "a''b\\"}, {SqlCommon.NullStrConv(DBNull.Value, "-"), SqlCommon.NullStrConv(Nothing, "-"), SqlCommon.NullStrConv("", "-"), SqlCommon.NullStrConv("a'b\", "-")})
        Assert.Equal("", SqlCommon.NullStrConv(DBNull.Value))
        ' For DBNull the replacement is returned unquoted. For Nothing with True the replacement
        ' is quoted, and a non-string value such as 5 is quoted as text.
        Assert.Equal({"NULL", "'x'", "'5'"}, {SqlCommon.NullStrConvForVC(DBNull.Value, "NULL"), SqlCommon.NullStrConvForVC(Nothing, "x", True), SqlCommon.NullStrConvForVC(5)})
        ' Zero and DBNull give the replacement, and any other number is written as plain number
        ' text.
        Assert.Equal({"NULL", "NULL", "2.5"}, {SqlCommon.ZeroStrConv(0, "NULL"), SqlCommon.ZeroStrConv(DBNull.Value, "NULL"), SqlCommon.ZeroStrConv(2.5D)})
    End Sub

End Class
