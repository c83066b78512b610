Imports MelleRa
Imports MelleRa.DBA

''' <summary>Helper running SQL on the SQL Server stand-in, as the DBA classes call it.</summary>
Public Class HelperTests
    Implements IClassFixture(Of StandIn)

    Private Const Count As String = "SELECT COUNT(*) FROM [パスワード詳細設定マスタ] WHERE [区分] = @区分"

    Public Sub New(server As StandIn)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", server.AppDataFolder)
    End Sub

    <Fact>
    Public Sub HelperRunsSqlInAndOutOfATransaction()
        Dim kbn = Guid.NewGuid().ToString("N")
        Dim insert = "INSERT INTO [パスワード詳細設定マスタ] ([内容], [コード], [区分]) VALUES (@内容, @コード, @区分)"

        ' In a transaction: the command is enlisted, so a rollback takes the row back.
        Using con = Helper.GetConnection("1", "外堀")
            con.Open()
            Using tran = con.BeginTransaction()
                Assert.Equal(1, Helper.ExecuteNonQuery(tran, CommandType.Text, insert, Helper.CreateHasSettedParameter("内容", Nothing), Helper.CreateHasSettedParameter("@コード", "A"), Helper.CreateHasSettedParameter("区分", kbn)))
                Assert.Equal(1, CInt(Helper.ExecuteScalar(tran, CommandType.Text, Count, Helper.CreateHasSettedParameter("@区分", kbn))))
                tran.Rollback()
            End Using
        End Using
        Assert.Equal(0, CInt(Helper.ExecuteScalar(Helper.GetConnection(), CommandType.Text, Count, Helper.CreateHasSettedParameter("@区分", kbn))))

        ' On a closed connection: opened for the command and closed again.
        Dim closed = Helper.GetConnection()
        Assert.Equal(1, Helper.ExecuteNonQuery(closed, CommandType.Text, insert, Helper.CreateHasSettedParameter("@内容", Nothing), Helper.CreateHasSettedParameter("@コード", "B"), Helper.CreateHasSettedParameter("@区分", kbn)))
        Assert.Equal(ConnectionState.Closed, closed.State)

        ' The array ParamController builds (its first slot empty), as the search methods pass it.
        Dim list As New ArrayList
        Dim pc As New ParamController
        pc.AttachParameter(list, "@区分", kbn)
        Dim params() As IDataParameter = Nothing
        pc.ConvArrayToParam(list, params)
        Dim ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), CommandType.Text, "SELECT [内容], [コード] FROM [パスワード詳細設定マスタ] WHERE [区分] = @区分", params)
        Assert.Equal({"B"}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("コード"))))
        Assert.Equal(DBNull.Value, ds.Tables(0).Rows(0)("内容"))
    End Sub

End Class
