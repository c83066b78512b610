Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DBUpdateTool

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tool's start, connection check, column check and update through frmMain as the program shows
''' it, with DataBaseChange.xml pointing Honmaru at the SQL Server stand-in (db/外堀 starts with
''' 自動処理管理ファイル's third column named ﾊﾟﾀｰﾝ名称).
''' </summary>
Public Class JobTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly db As StandIn

    Public Sub New(db As StandIn)
        Me.db = db
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", db.AppDataFolder)
    End Sub

    <Fact>
    Public Sub EmptySettingsKeepTheDesignerCaptions()
        Dim empty = Path.Combine(db.AppDataFolder, "..", "empty")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", empty)
        Using shown As New ShownForm
            Assert.Equal({"Windowsバージョンアップに対応します", "更  新"}, {shown.Label1.Text, shown.Button.Text})
            Assert.Equal(Color.SaddleBrown, shown.Form.BackColor)
            Assert.Empty(shown.Boxes)
        End Using
        Assert.True(File.Exists(Path.Combine(empty, "TeltavikDataService", "DataBaseChange.xml")))
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsTheConnectionError()
        EvmeFen.XmlManagement.Save_ConditionValue("", "", "Honmaru", "Password", "wrong", "", "DataBaseChange.xml")
        Try
            Using shown As New ShownForm
                Assert.Equal({"外堀への接続に失敗しました"}, shown.Boxes)
                Assert.Equal("Windowsバージョンアップに対応します", shown.Label1.Text)
            End Using
        Finally
            EvmeFen.XmlManagement.Save_ConditionValue("", "", "Honmaru", "Password", db.Password, "", "DataBaseChange.xml")
        End Try
    End Sub

    <Fact>
    Public Sub TheOldColumnNameAsksForTheUpdate()
        Using shown As New ShownForm
            Assert.Equal("データベースは更新されていません" & vbNewLine & "更新ボタンを押して下さい", shown.Label1.Text)
            Assert.Equal(Color.DarkGreen, shown.Form.BackColor)
            Assert.Equal("更　新", shown.Button.Text)
            Assert.Empty(shown.Boxes)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRenamesTheColumn()
        ' A stand-in of its own: the rename stays in its database.
        Using own = StandIn.Start()
            Using shown As New ShownForm
                shown.Button.PerformClick()
                Assert.Empty(shown.Boxes)
                Assert.Equal({"データベースが更新されました！", "閉じる"}, {shown.Label1.Text, shown.Button.Text})
            End Using
            Using br As New SytaVan.BR.brSysobjects
                Assert.Equal("パターン名称", br.SelectListData2("2", "自動処理管理ファイル").Rows(2)("カラム名"))
            End Using
            Using shown As New ShownForm
                Assert.Equal("データベースは更新済です！", shown.Label1.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AFailedUpdateKeepsAskingForIt()
        Using own = StandIn.Start()
            Using shown As New ShownForm
                ' The column is renamed elsewhere after the window opened, so the window's rename fails.
                Using conn As New SqlClient.SqlConnection(own.ConnectionString("外堀")), cmd As New SqlClient.SqlCommand("EXEC sp_rename '自動処理管理ファイル.ﾊﾟﾀｰﾝ名称', 'パターン名称', 'COLUMN'", conn)
                    conn.Open()
                    cmd.ExecuteNonQuery()
                End Using
                shown.Button.PerformClick()
                Assert.Single(shown.Boxes)
                Assert.Equal({"データベースは更新されていません" & vbNewLine & "更新ボタンを押して下さい", "更　新"}, {shown.Label1.Text, shown.Button.Text})
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' frmMain shown as the program shows it (Show raises Load). A timer closes the message boxes
    ''' that open meanwhile (under Xvfb) and keeps their text.
    ''' </summary>
    Private NotInheritable Class ShownForm
        Implements IDisposable

        Public ReadOnly Form As New frmMain
        Public ReadOnly Boxes As New List(Of String)
        Private ReadOnly closer As New Timer With {.Interval = 50}

        Public Sub New()
            AddHandler closer.Tick, AddressOf CloseBoxes
            closer.Start()
            Form.Show()
        End Sub

        Public ReadOnly Property Label1 As Control
            Get
                Return Form.Controls("Label1")
            End Get
        End Property

        Public ReadOnly Property Button As Button
            Get
                Return Form.Controls("btnUpdate")
            End Get
        End Property

        Private Sub CloseBoxes(sender As Object, e As EventArgs)
            For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form).ToList()
                ' Mono's message box is a Form that keeps its text in msgbox_text.
                Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Boxes.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
                box.Close()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            closer.Dispose()
            Form.Close()
            Form.Dispose()
        End Sub
    End Class

End Class
