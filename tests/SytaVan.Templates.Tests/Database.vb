Imports MelleRa.DBA

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One stand-in for the whole assembly; each test works on names and keys of its own.</summary>
Public Class Database
    Implements IDisposable

    Public ReadOnly Server As StandIn = StandIn.Start()

    ''' <summary>外堀 as DBUpdateTool leaves it: 自動処理管理ファイル's ﾊﾟﾀｰﾝ名称 renamed パターン名称.</summary>
    Public Sub New()
        Using cn = Helper.GetConnection("1", "外堀")
            Helper.ExecuteNonQuery(cn, CommandType.Text, "EXEC sp_rename '自動処理管理ファイル.ﾊﾟﾀｰﾝ名称', 'パターン名称', 'COLUMN'")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class

<CollectionDefinition("外堀")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of Database)
End Class
