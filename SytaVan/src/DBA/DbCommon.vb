' Hands out ADO.NET connections, commands, data adapters and parameters for the provider named by
' the shared Connector field, so callers work only through the System.Data interfaces. Each
' DbCommon call builds a fresh connector through GetConnector, and that connector asks its
' provider factory for the object. Set Connector before creating objects: a connection made before
' a change and a command made after it would belong to different providers.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports MelleRa

Namespace DBA
    Public NotInheritable Class DbCommon
        ''' <summary>
        ''' The members take implicit values Oracle = 0, SqlServer = 1, OleDb = 2 and ODBC = 3,
        ''' which matters if a setting is stored as a number and converted to this type.
        ''' </summary>
        Public Enum ConnectionType
            Oracle
            SqlServer
            OleDb
            ODBC
        End Enum

        '' 2012/11/22 Add ODBC connection
        Public Shared Connector As ConnectionType = ConnectionType.SqlServer

        Private Sub New()

        End Sub

        ''' <summary>
        ''' The connection comes back unopened and without a connection string, so the caller must
        ''' set both before use.
        ''' </summary>
        Public Shared Function CreateDatabase() As IDbConnection
            Return GetConnector().CreateDatabase
        End Function

        Public Shared Function CreateCommand() As IDbCommand
            Return GetConnector().CreateCommand
        End Function


        ''' <summary>
        ''' The command comes from the given connection rather than from the Connector setting, so
        ''' it matches that connection's provider even if Connector has changed since.
        ''' </summary>
        Public Shared Function CreateCommand(ByRef dc As IDbConnection) As IDbCommand

            ' A Nothing connection fails here with the parameter name "Connection" instead of
            ' failing later on the member call.
            If (IsNothing(dc)) Then
                Throw New ArgumentNullException("Connection")
            End If
            Return dc.CreateCommand
        End Function


        Public Shared Function CreateAdapter() As IDbDataAdapter
            Return GetConnector().CreateAdapter
        End Function

        Public Shared Function CreateParameter() As IDataParameter
            Return GetConnector().CreateParameter
        End Function

        ''' <summary>
        ''' A new connector is built on every call and nothing is cached, so a change to Connector
        ''' takes effect on the next call.
        ''' </summary>
        Private Shared Function GetConnector() As ICusomDataAccessor
            Dim accessor As ICusomDataAccessor = Nothing

            ' There is no Case Else, so a value outside the four members, such as CType(7,
            ' ConnectionType), leaves accessor as Nothing and the caller's member access then
            ' throws NullReferenceException.
            Select Case Connector
                Case ConnectionType.Oracle
                    accessor = New OracleConnector

                Case ConnectionType.SqlServer
                    accessor = New SqlServerConnector

                Case ConnectionType.OleDb
                    accessor = New OleDbConnector

                Case ConnectionType.ODBC
                    accessor = New ODBCConnector

            End Select

            Return accessor
        End Function

    End Class
    Public Class OracleConnector
        Implements ICusomDataAccessor
        ''' <summary>
        ''' The factory is looked up by the invariant name System.Data.OracleClient each time an
        ''' OracleConnector is constructed, which happens on every DbCommon call while Connector is
        ''' Oracle. GetFactory throws if that provider is not registered.
        ''' </summary>
        Dim factory As Global.System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.OracleClient")
        Public Function CreateAdapter() As System.Data.IDbDataAdapter Implements MelleRa.ICusomDataAccessor.CreateAdapter
            Return factory.CreateDataAdapter()
        End Function
        Public Function CreateCommand() As System.Data.IDbCommand Implements MelleRa.ICusomDataAccessor.CreateCommand
            Return factory.CreateCommand()
        End Function
        Public Function CreateDatabase() As System.Data.IDbConnection Implements MelleRa.ICusomDataAccessor.CreateDatabase
            Return factory.CreateConnection()
        End Function
        Public Function CreateParameter() As System.Data.IDataParameter Implements MelleRa.ICusomDataAccessor.CreateParameter
            Return factory.CreateParameter()
        End Function
    End Class
    Public Class SqlServerConnector
        Implements ICusomDataAccessor
        ''' <summary>
        ''' This uses the provider's shared factory instance, so building the connector needs no
        ''' lookup. The OleDb and ODBC connectors below work the same way.
        ''' </summary>
        Dim factory As Global.System.Data.SqlClient.SqlClientFactory = System.Data.SqlClient.SqlClientFactory.Instance
        Public Function CreateAdapter() As System.Data.IDbDataAdapter Implements MelleRa.ICusomDataAccessor.CreateAdapter
            Return factory.CreateDataAdapter()
        End Function
        Public Function CreateCommand() As System.Data.IDbCommand Implements MelleRa.ICusomDataAccessor.CreateCommand
            Return factory.CreateCommand()
        End Function
        Public Function CreateDatabase() As System.Data.IDbConnection Implements MelleRa.ICusomDataAccessor.CreateDatabase
            Return factory.CreateConnection()
        End Function
        Public Function CreateParameter() As System.Data.IDataParameter Implements MelleRa.ICusomDataAccessor.CreateParameter
            Return factory.CreateParameter()
        End Function
    End Class
    Public Class OleDbConnector
        Implements ICusomDataAccessor
        Dim factory As Global.System.Data.OleDb.OleDbFactory = System.Data.OleDb.OleDbFactory.Instance
        Public Function CreateAdapter() As System.Data.IDbDataAdapter Implements MelleRa.ICusomDataAccessor.CreateAdapter
            Return factory.CreateDataAdapter()
        End Function
        Public Function CreateCommand() As System.Data.IDbCommand Implements MelleRa.ICusomDataAccessor.CreateCommand
            Return factory.CreateCommand()
        End Function
        Public Function CreateDatabase() As System.Data.IDbConnection Implements MelleRa.ICusomDataAccessor.CreateDatabase
            Return factory.CreateConnection()
        End Function
        Public Function CreateParameter() As System.Data.IDataParameter Implements MelleRa.ICusomDataAccessor.CreateParameter
            Return factory.CreateParameter()
        End Function
    End Class

    Public Class ODBCConnector
        Implements ICusomDataAccessor
        ''' <summary>
        ''' This mirrors the other connectors member for member, with only the factory type
        ''' differing.
        ''' </summary>
        Dim factory As Global.System.Data.Odbc.OdbcFactory = System.Data.Odbc.OdbcFactory.Instance
        Public Function CreateAdapter() As System.Data.IDbDataAdapter Implements MelleRa.ICusomDataAccessor.CreateAdapter
            Return factory.CreateDataAdapter()
        End Function
        Public Function CreateCommand() As System.Data.IDbCommand Implements MelleRa.ICusomDataAccessor.CreateCommand
            Return factory.CreateCommand()
        End Function
        Public Function CreateDatabase() As System.Data.IDbConnection Implements MelleRa.ICusomDataAccessor.CreateDatabase
            Return factory.CreateConnection()
        End Function
        Public Function CreateParameter() As System.Data.IDataParameter Implements MelleRa.ICusomDataAccessor.CreateParameter
            Return factory.CreateParameter()
        End Function
    End Class

End Namespace
