' Loads one page of execution-detail rows for an asset and checklist from a stored procedure, and
' returns the total row count through a ByRef argument. OpenConnection builds a SQL Server
' connection string from four app settings and stores the opened connection in a field.
' GetExecutionDetailsByPaging needs that call to succeed before it builds the command.
' ExecuteCommand then binds the command to the stored connection and fills a DataTable through a
' data adapter. CloseConnection acts on the same field, so OpenConnection must have run first.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class DLExportExecutionDetails
    Inherits BaseData

    Dim strConnection As String
    Dim m_dbConnection As SqlConnection

    Public Function GetExecutionDetailsByPaging(ByVal AssetNo As String, ByVal checklistID As Integer,
                                                 ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String _
                                                 , ByVal filterScheduleDate As Boolean, ByVal startDate As String, ByVal endDate As String) As DataTable
        Dim context As New BrareVio
        ' A checklistID of zero or less skips the database and returns an empty table with no
        ' columns, leaving recordCount unchanged. A failed connection returns Nothing instead, so
        ' callers must tell the two outcomes apart.
        If checklistID > 0 Then
            If OpenConnection() Then

                Dim strSQL As String = ""

                strSQL = String.Format("[udp_GetExecutionDetailsListing_sel_paging]")

                Dim dbCommand As New SqlCommand(strSQL, m_dbConnection)
                dbCommand.CommandType = CommandType.StoredProcedure
                dbCommand.Parameters.Add("@AssetNo", SqlDbType.NVarChar).Value = AssetNo
                dbCommand.Parameters.Add("@ChecklistID", SqlDbType.Int).Value = checklistID
                dbCommand.Parameters.Add("@StartDate", SqlDbType.NVarChar).Value = startDate
                dbCommand.Parameters.Add("@EndDate", SqlDbType.NVarChar).Value = endDate
                dbCommand.Parameters.Add("@filterCondition", SqlDbType.Text).Value = filterCondition
                dbCommand.Parameters.Add("@filterScheduleDate", SqlDbType.Bit).Value = filterScheduleDate
                dbCommand.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
                dbCommand.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
                ' The count comes back as Int64 and is narrowed with CInt, so a total above
                ' Integer.MaxValue would throw OverflowException.
                Dim recordCountParam As New SqlParameter
                recordCountParam.ParameterName = "@recordCount"
                recordCountParam.Direction = ParameterDirection.Output
                recordCountParam.DbType = DbType.Int64
                dbCommand.Parameters.Add(recordCountParam)

                Dim dtResult As DataTable = ExecuteCommand(dbCommand)
                ' Fill reads the whole result set and closes its reader, and only then is the
                ' output parameter's value available, so this read must follow ExecuteCommand.
                recordCount = CInt(Convert.ToInt64(recordCountParam.Value))
                Return dtResult
            Else
                Return Nothing
            End If

        Else
            Return New DataTable()
        End If


    End Function
    ''' <summary>
    ''' Each call creates a new SqlConnection and overwrites the field, replacing any earlier
    ''' connection held there. Any exception, such as an unreachable server or a rejected login, is
    ''' caught and reported as False.
    ''' </summary>
    Public Function OpenConnection() As Boolean

        Try

            Dim _userID As String = Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SQLUSERNAME"))
            Dim _password As String = Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SQLPASSWORD"))
            Dim _databaseName As String = Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SQLDATABASENAME"))
            Dim _machineName As String = Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SQLMACHINENAME"))

            strConnection = String.Format("user id={0};password={1};initial catalog={2};data source={3}", _userID, _password, _databaseName, _machineName)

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
    ''' Requires OpenConnection to have assigned the field, since the connection is dereferenced
    ''' without a null check.
    ''' </summary>
    Public Sub CloseConnection()
        If Not (m_dbConnection.State = ConnectionState.Closed) Then
            m_dbConnection.Close()
        End If
    End Sub

    Private Function ExecuteCommand(ByVal dbCommand As SqlCommand) As DataTable
        Dim dtResult As DataTable

        Try
            dtResult = New DataTable

            ' Setting the connection here makes the adapter use the stored, already-open
            ' connection. Because it is already open, Fill leaves it open afterwards.
            dbCommand.Connection = m_dbConnection
            Dim dAdp As New SqlDataAdapter
            dAdp = New SqlDataAdapter(dbCommand)

            dAdp.Fill(dtResult)
            ' By this point the table is fully populated in memory, so it stays usable after the
            ' command and adapter are disposed.
            dbCommand.Dispose()
            dAdp.Dispose()

            Return dtResult

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
