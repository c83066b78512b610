' Picks an ADO.NET provider from the shared Connector setting and hands out provider-neutral
' connections, commands, adapters and parameters. Each Create call builds a fresh connector object
' in GetConnector and delegates to it. Changing Connector therefore affects every later call
' program-wide, while objects made earlier keep their old provider. Connector starts as SqlServer.
Imports System.Data
Imports System.Runtime.CompilerServices
Imports System.Data.Common

Namespace DBA

  Public NotInheritable Class DbCommon

    Public Shared Connector As ConnectionType = MelleRa.DBA.DbCommon.ConnectionType.SqlServer


    Private Sub New()

    End Sub


    Public Enum ConnectionType
      Oracle
      SqlServer
      OleDb
      ODBC
      MySQL
    End Enum

    Public Shared Function CreateDatabase() As System.Data.IDbConnection
      Return GetConnector().CreateDatabase
    End Function

    Public Shared Function CreateCommand() As IDbCommand
      Return GetConnector().CreateCommand()
    End Function

    ''' <summary>
    ''' Uses the given connection's own factory method, so the command matches that connection's
    ''' provider whatever Connector says. A missing connection throws before anything is created.
    ''' </summary>
    Public Shared Function CreateCommand(ByRef dc As IDbConnection) As IDbCommand
      If IsNothing(dc) Then Throw New ArgumentNullException("Connection")
      Return dc.CreateCommand
    End Function

    Public Shared Function CreateAdapter() As IDbDataAdapter
      Return GetConnector().CreateAdapter()
    End Function

    Public Shared Function CreateParameter() As System.Data.IDataParameter
      Return GetConnector().CreateParameter()
    End Function

    Private Shared Function GetConnector() As ICusomDataAccessor
      Dim objDataAccess As ICusomDataAccessor = Nothing

      ' A Connector value outside the enum matches no case, so Nothing is returned.
      Select Case Connector
        Case ConnectionType.Oracle
          objDataAccess = New OracleConnector()
        Case ConnectionType.SqlServer
          objDataAccess = New SqlServerConnector()
        Case ConnectionType.OleDb
          objDataAccess = New OleDbConnector()
        Case ConnectionType.ODBC
          objDataAccess = New ODBCConnector()
        Case ConnectionType.MySQL
          objDataAccess = New MySQLConnector()
      End Select

      Return objDataAccess
    End Function

  End Class

End Namespace
