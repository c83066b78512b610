' Implements ICusomDataAccessor for OLE DB, which DbCommon selects when Connector is OleDb. All
' four members forward to the OleDbFactory singleton held from construction, returning new,
' unconfigured provider objects typed only by the System.Data interfaces so callers stay
' provider-neutral.
Imports System.Data.OleDb

Namespace DBA


  Public Class OleDbConnector : Implements ICusomDataAccessor

    Private factory As OleDbFactory

    Public Sub New()
      factory = OleDbFactory.Instance
    End Sub

    Public Function CreateAdapter() As System.Data.IDbDataAdapter Implements ICusomDataAccessor.CreateAdapter
      Return factory.CreateDataAdapter
    End Function

    Public Function CreateCommand() As System.Data.IDbCommand Implements ICusomDataAccessor.CreateCommand
      Return factory.CreateCommand
    End Function

    Public Function CreateDatabase() As System.Data.IDbConnection Implements ICusomDataAccessor.CreateDatabase
      Return factory.CreateConnection
    End Function

    Public Function CreateParameter() As System.Data.IDataParameter Implements ICusomDataAccessor.CreateParameter
      Return factory.CreateParameter
    End Function

  End Class

End Namespace
