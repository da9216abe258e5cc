' Opens a SQL Server connection and keeps it in m_dbConnection for the execute methods to run
' commands on. The connection comes either from four app settings or from the ArchiveEntities
' connection string. Callers open first, then pass a SqlCommand whose Connection is set here.
' ExecuteCommand and ExecuteStoredProcedure close the connection when they finish, while
' ExecuteCommands leaves it as it was for CloseConnection.
Imports System.Data.SqlClient
Imports System.Configuration
Public Class DLADOConnection
    Inherits BaseData

#Region " Data Members"
    Private strConnection As String
#End Region

#Region " Public Members "
    Public m_dbConnection As SqlConnection
#End Region

#Region "Public Functions & Procedures"

    ''' <summary>
    ''' Any failure, from reading settings to opening the connection, is swallowed and reported only
    ''' as False.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        Try
            Dim strUserName As String = Convert.ToString(ConfigurationManager.AppSettings.Get("SQLUSERNAME"))
            Dim strPassword As String = Convert.ToString(ConfigurationManager.AppSettings.Get("SQLPASSWORD"))
            Dim strDatabase As String = Convert.ToString(ConfigurationManager.AppSettings.Get("SQLDATABASENAME"))
            Dim strMachineName As String = Convert.ToString(ConfigurationManager.AppSettings.Get("SQLMACHINENAME"))
            ' Builds a SQL login string from the four settings; each call replaces m_dbConnection
            ' with a new connection object.
            strConnection = String.Format("user id={0};password={1};initial catalog={2};data source={3}", strUserName, strPassword, strDatabase, strMachineName)
            m_dbConnection = New SqlConnection(strConnection)
            If m_dbConnection.State <> ConnectionState.Open Then
                m_dbConnection.Open()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same contract as OpenConnection, but the whole connection string comes from the
    ''' ArchiveEntities entry.
    ''' </summary>
    Public Function OpenArchiveConnection() As Boolean
        Dim strArchivestrConnection As String
        Try
            strArchivestrConnection = ConfigurationManager.ConnectionStrings("ArchiveEntities").ConnectionString
            m_dbConnection = New SqlConnection(strArchivestrConnection)
            If m_dbConnection.State <> ConnectionState.Open Then
                m_dbConnection.Open()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads m_dbConnection directly, so one of the Open methods must have run first or this
    ''' throws.
    ''' </summary>
    Public Sub CloseConnection()
        If m_dbConnection.State <> ConnectionState.Closed Then
            m_dbConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fill opens a closed connection itself and loads the first result set into the table; the
    ''' Finally closes the connection whether or not the fill worked.
    ''' </summary>
    Public Function ExecuteCommand(ByVal dbCommand As SqlCommand) As DataTable
        Try
            Dim dtbReturnTable As New DataTable
            dbCommand.Connection = m_dbConnection
            Dim sqlDataAdapter As New SqlDataAdapter
            sqlDataAdapter = New SqlDataAdapter(dbCommand)
            sqlDataAdapter.Fill(dtbReturnTable)
            dbCommand.Dispose()
            sqlDataAdapter.Dispose()
            Return dtbReturnTable
        Catch ex As Exception
            Throw ex
        Finally
            CloseConnection()
        End Try

    End Function


    ''' <summary>
    ''' Fill puts one table per result set into the DataSet and restores the connection's prior
    ''' state, so an opened connection stays open for the caller to close.
    ''' </summary>
    Public Function ExecuteCommands(ByVal dbCommand As SqlCommand) As DataSet
        Try
            Dim dsCommand As New DataSet
            dbCommand.Connection = m_dbConnection
            Dim sqlDataAdapter As New SqlDataAdapter
            sqlDataAdapter = New SqlDataAdapter(dbCommand)
            sqlDataAdapter.Fill(dsCommand)
            dbCommand.Dispose()
            sqlDataAdapter.Dispose()
            Return dsCommand
        Catch ex As Exception
            Throw ex

        End Try
    End Function


    Public Sub ExecuteStoredProcedure(ByVal dbCommand As SqlCommand)

        Try
            ' ExecuteNonQuery needs an open connection, so after ExecuteCommand or this method has
            ' closed it, an Open method must run again before the next call here.
            dbCommand.Connection = m_dbConnection
            dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()
        Catch ex As Exception
            Throw ex
        Finally
            CloseConnection()
        End Try
    End Sub
#End Region

End Class
