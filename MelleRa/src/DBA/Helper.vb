Imports System.Data.Common

Namespace DBA

  ''' <summary>
  ''' 接続の取得とSQLの実行を行う共通クラス
  ''' Holds only shared members. GetConnection returns a connection that is not yet open; the
  ''' Execute methods open it when it is closed and close it again when they opened it.
  ''' </summary>
  Public NotInheritable Class Helper

    ''' <summary>
    ''' The default database: system "1" on 外堀.
    ''' </summary>
    Public Shared ReadOnly MyDB As String = "外堀"

    Private Sub New()

    End Sub

#Region "接続"

    ''' <summary>
    ''' 既定の接続（システム"1"の外堀）を取得する
    ''' </summary>
    Public Shared Function GetConnection() As IDbConnection
      Return GetConnection("1", MyDB)
    End Function

    ''' <summary>
    ''' システム"1"の指定DBへの接続を取得する
    ''' </summary>
    Public Shared Function GetConnection(ByVal DBName As String) As IDbConnection
      Return GetConnection("1", DBName)
    End Function

    ''' <summary>
    ''' 接続を取得する
    ''' The text comes from MakingConnection.ConnectionText. A text in SqlClient form (Data
    ''' Source/Initial Catalog) opens through the SqlServer connector whatever type is passed; the
    ''' Cloud systems open through MySQL. The type chosen becomes DbCommon.Connector, so later
    ''' parameters come from the same provider.
    ''' </summary>
    Public Shared Function GetConnection(ByVal SystemNo As String, ByVal DBName As String, Optional ByVal ServerName As String = "", Optional ByVal type As DbCommon.ConnectionType = DbCommon.ConnectionType.SqlServer) As IDbConnection
      Dim text As String = MakingConnection.ConnectionText(SystemNo, DBName, ServerName)

      If SystemNo.StartsWith("Cloud") Then
        type = DbCommon.ConnectionType.MySQL
      ElseIf text.IndexOf("Initial Catalog=", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso text.IndexOf("Provider=", StringComparison.OrdinalIgnoreCase) < 0 Then
        type = DbCommon.ConnectionType.SqlServer
      End If

      DbCommon.Connector = type
      Dim con As IDbConnection = DbCommon.CreateDatabase()
      con.ConnectionString = text
      Return con
    End Function

#End Region

#Region "実行"

    Public Shared Function ExecuteDataset(ByVal connection As IDbConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As IDataParameter()) As DataSet
      Return Execute(connection, Nothing, commandType, commandText, commandParameters,
                     Function(cmd)
                       Dim da As IDbDataAdapter = DbProviderFactories.GetFactory(CType(connection, DbConnection)).CreateDataAdapter()
                       da.SelectCommand = cmd
                       Dim ds As New DataSet
                       da.Fill(ds)
                       Return ds
                     End Function)
    End Function

    Public Shared Function ExecuteNonQuery(ByVal transaction As IDbTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As IDataParameter()) As Integer
      Return Execute(transaction.Connection, transaction, commandType, commandText, commandParameters, Function(cmd) cmd.ExecuteNonQuery())
    End Function

    Public Shared Function ExecuteNonQuery(ByVal connection As IDbConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As IDataParameter()) As Integer
      Return Execute(connection, Nothing, commandType, commandText, commandParameters, Function(cmd) cmd.ExecuteNonQuery())
    End Function

    Public Shared Function ExecuteScalar(ByVal transaction As IDbTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As IDataParameter()) As Object
      Return Execute(transaction.Connection, transaction, commandType, commandText, commandParameters, Function(cmd) cmd.ExecuteScalar())
    End Function

    Public Shared Function ExecuteScalar(ByVal connection As IDbConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As IDataParameter()) As Object
      Return Execute(connection, Nothing, commandType, commandText, commandParameters, Function(cmd) cmd.ExecuteScalar())
    End Function

#End Region

#Region "パラメータ"

    ''' <summary>
    ''' 値を設定したパラメータを生成する（Nothing は DBNull）
    ''' </summary>
    Public Shared Function CreateHasSettedParameter(ByVal name As String, ByVal value As Object) As IDataParameter
      Dim param As IDataParameter = DbCommon.CreateParameter()
      param.ParameterName = name
      If IsNothing(value) Then
        param.Value = DBNull.Value
      Else
        param.Value = value
      End If
      Return param
    End Function

#End Region

    ''' <summary>
    ''' The command comes from the connection and is enlisted in the transaction. Empty slots of
    ''' the parameter array are skipped, and a name without '@' gets one. A closed connection is
    ''' opened for the command and closed again afterwards.
    ''' </summary>
    Private Shared Function Execute(Of T)(ByVal connection As IDbConnection, ByVal transaction As IDbTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal commandParameters As IDataParameter(), ByVal run As Func(Of IDbCommand, T)) As T
      Dim cmd As IDbCommand = DbCommon.CreateCommand(connection)
      cmd.CommandType = commandType
      cmd.CommandText = commandText
      If Not IsNothing(transaction) Then cmd.Transaction = transaction
      If Not IsNothing(commandParameters) Then
        For Each param As IDataParameter In commandParameters
          If IsNothing(param) Then Continue For
          If Not param.ParameterName.StartsWith("@") Then param.ParameterName = "@" & param.ParameterName
          cmd.Parameters.Add(param)
        Next
      End If

      Dim mustClose As Boolean = (connection.State = ConnectionState.Closed)
      If mustClose Then connection.Open()
      Try
        Return run(cmd)
      Finally
        ' Released so that the caller may pass the same parameters to another command.
        cmd.Parameters.Clear()
        If mustClose Then connection.Close()
      End Try
    End Function

  End Class

End Namespace
