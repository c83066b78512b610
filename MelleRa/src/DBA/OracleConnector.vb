' Adapts the System.Data.OracleClient provider to ICusomDataAccessor, used by DbCommon when
' Connector is Oracle. The constructor keeps the provider's shared factory, and each method
' returns a freshly created connection, command, adapter or parameter from it, typed only by the
' System.Data interfaces.
Imports System.Data.OracleClient
Imports System.Data
Imports System.Data.Common

Namespace DBA


  Public Class OracleConnector

    Implements ICusomDataAccessor

    Private factory As OracleClientFactory

    Public Sub New()
      factory = OracleClientFactory.Instance
    End Sub

    Public Function CreateDatabase() As System.Data.IDbConnection Implements ICusomDataAccessor.CreateDatabase
      Return factory.CreateConnection
    End Function

    Function CreateCommand() As IDbCommand Implements ICusomDataAccessor.CreateCommand
      Return factory.CreateCommand
    End Function

    Function CreateAdapter() As IDbDataAdapter Implements ICusomDataAccessor.CreateAdapter
      Return factory.CreateDataAdapter
    End Function

    Function CreateParameter() As System.Data.IDataParameter Implements ICusomDataAccessor.CreateParameter
      Return factory.CreateParameter
    End Function

  End Class

End Namespace
