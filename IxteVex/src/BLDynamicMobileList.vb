Imports System.Data.SqlClient
Imports BralaVex

Public Class BLDynamicMobileList
    Inherits BaseBusiness

#Region "Customized Project List"

    ''' <summary>
    ''' Adds the project-list filters to a SQL WHERE fragment and passes it, with the list code, to
    ''' GetDynamicListPagingData. Every clause starts with " AND", so clauses can be added in any
    ''' order.
    ''' </summary>
    Public Function GetProjectListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long,
                                 ByVal strCommonFilter As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal StatusField As Integer, ByVal productId As Integer, ByVal IsShowClosedInspection As Boolean, ByVal IsShowCancledInspection As Boolean,
                                 ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As DataTable
        Dim listCode As String
        Dim strWhereFilter As String
        listCode = "PROJECTGROUPLIST"

        ' Style 111 formats dates as yyyy/mm/dd, the same pattern as the invariant-culture
        ' strings, so the text comparison follows date order. ScheduleDate is used, falling back
        ' to CreationDate when it is null, and Between includes both ends.
        strWhereFilter = " AND CONVERT(varchar(10),Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '" & fromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "' AND '" & toDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "' "

        ' Zero or a negative userId means no technician filter.
        If userId > 0 Then
            strWhereFilter &= " AND AG.TechnicoId = " & userId.ToString
        End If

        ' Zero or a negative StatusField adds no status filter.
        If StatusField <> 0 And StatusField > 0 Then
            Select Case StatusField
                ' Any of the three cancel statuses becomes the same ID set.
                Case BLStatusInformation.StatusInformation.ProjectCancelled, BLStatusInformation.StatusInformation.ProcessosCancelled, BLStatusInformation.StatusInformation.ScheduleCancelled
                    strWhereFilter &= " AND PB.StatusID_PI_StatusInformation in(16,20,21) "
                ' Either created status matches both IDs in this list.
                Case BLStatusInformation.StatusInformation.ProjectCreated, BLStatusInformation.StatusInformation.ObjectCreated
                    strWhereFilter &= " AND PB.StatusID_PI_StatusInformation IN(1,3) "
                Case Else
                    strWhereFilter &= " AND PB.StatusID_PI_StatusInformation = " & StatusField.ToString
            End Select
        End If

        If productId > 0 Then
            strWhereFilter &= " AND PB.PIServiceTypeID = " & productId.ToString
        End If


        ' Leaving this flag False drops every row that has a closed date.
        If (Not IsShowClosedInspection) Then
            strWhereFilter &= " AND AG.ClosedDate is null "
        End If

        ' If a cancel status was chosen above and this flag is False, the two clauses rule each
        ' other out and no row matches.
        If (Not IsShowCancledInspection) Then
            strWhereFilter &= " AND PB.StatusID_PI_StatusInformation Not in(16,20,21) "
        End If


        Return GetDynamicListPagingData(clientId, languageId, verticalId, userId, listCode, strWhereFilter, strCommonFilter, pageIndex, pageSize, recordCount)
    End Function

    ''' <summary>
    ''' Looks up the stored procedure registered for listCode, runs it with the filters and paging
    ''' values, and returns the rows. recordCount receives the procedure's output total.
    ''' </summary>
    Private Function GetDynamicListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal listCode As String,
                                 ByVal strWhereFilter As String, ByVal strCommonFilter As String,
                                 ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As DataTable
        Dim dbConn As New DLADOConnection
        Dim dtList As New DataTable

        ' If the connection does not open, an empty table is returned and recordCount keeps its
        ' incoming value.
        If dbConn.OpenConnection = True Then
            Dim _strSelect As String = ""

            ' Rows for this client or for no client qualify. The vertical is narrowed the same
            ' way, but only when verticalId is above 0.
            _strSelect = String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic = {0} OR ClientID_DormeVelClientBasic IS NULL)", clientId)
            If verticalId > 0 Then
                _strSelect &= String.Format(" AND (ID_Verticals = {0} OR ID_Verticals IS NULL)", verticalId)
            End If

            Dim oCMDSel As SqlCommand = New SqlCommand(_strSelect, dbConn.m_dbConnection)
            oCMDSel.CommandType = CommandType.Text
            oCMDSel.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
            Dim drSelectBC As SqlDataReader = oCMDSel.ExecuteReader
            ' When several rows match, the last one read wins. When none match, _strSelect still
            ' holds the SELECT text.
            While drSelectBC.Read

                ' The brackets quote the procedure name as one identifier.
                _strSelect = String.Format("[" + drSelectBC.Item(0) + "]")
            End While
            ' The reader is closed before the same connection runs the next command.
            drSelectBC.Close()
            oCMDSel = New SqlCommand(_strSelect, dbConn.m_dbConnection)
            oCMDSel.CommandType = CommandType.StoredProcedure

            oCMDSel.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            oCMDSel.Parameters.Add("@userId", SqlDbType.Int).Value = userId
            oCMDSel.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = strCommonFilter
            oCMDSel.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = strWhereFilter
            ' Sort and group-by are always sent empty.
            oCMDSel.Parameters.Add("@strSort", SqlDbType.NVarChar).Value = String.Empty
            oCMDSel.Parameters.Add("@strGroupBy", SqlDbType.NVarChar).Value = String.Empty
            oCMDSel.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
            oCMDSel.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
            ' An output parameter, so its value is read only after the command has run.
            Dim paramOutRecordCount As New SqlParameter
            paramOutRecordCount.ParameterName = "@recordCount"
            paramOutRecordCount.Direction = ParameterDirection.Output
            paramOutRecordCount.DbType = DbType.Int64
            oCMDSel.Parameters.Add(paramOutRecordCount)

            dtList = dbConn.ExecuteCommand(oCMDSel)

            recordCount = Convert.ToInt64(paramOutRecordCount.Value)
        End If
        Return dtList
    End Function

#End Region
End Class
