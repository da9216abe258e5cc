' Business-layer classes that pass requests to data-layer objects and shape the results for a
' service that exchanges data contracts. A paging call fetches execution-detail rows as a
' DataTable and renames selected columns before returning them. Two plain data contracts carry
' job-completion filter and history fields. The sync-table class is both a contract and a service
' object: its reads filter the IQueryable from DLFO_SyncTables.GetSyncTablesbyCode and project
' rows into new instances, and its save copies an instance into a PI_FO_SyncTable entity for
' SaveOrUpdate. Each method creates its own data-layer object, so no state carries over between
' calls.
Imports BralaVex
Imports PI.Utilities
Imports SHLOK.Web.Libraries
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web
' As java script directly deserializing the json string and binds to its object properties. These objects are called data contracts.
' Give This Contract attribute to make this class as a datacontact
<DataContract()> Public Class BLExportExecutionDetails
    Inherits BaseBusiness


    ''' <summary>
    ''' The data layer does the filtering and paging; recordCount is passed on by reference so that
    ''' call can set the total.
    ''' </summary>
    Public Overloads Function GetExecutionDetailsPaging(ByVal AssetNo As String, ByVal checklistID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal filterScheduleDate As Boolean, ByVal startDate As String, ByVal endDate As String) As DataTable
        Dim dt As New DataTable
        Dim dlExportExecutionDetail = New DLExportExecutionDetails()

        dt = dlExportExecutionDetail.GetExecutionDetailsByPaging(AssetNo, checklistID, pageIndex, pageSize, recordCount, filterCondition, filterScheduleDate, startDate, endDate)

        ' Only column names change here, not the Columns collection itself, so editing inside For
        ' Each is allowed.
        For Each cnm As DataColumn In dt.Columns
            If Not cnm.ColumnName.Contains("ROW") OrElse Not cnm.ColumnName.Contains("AgendamentorId_DormeVelAgendamentor") Then
                ' A column whose name contains "lbl_" is renamed to whatever GetDBString returns,
                ' with the original name passed as both arguments.
                If cnm.ColumnName.Contains("lbl_") Then
                    cnm.ColumnName = GetDBString(cnm.ColumnName, cnm.ColumnName)
                End If
            End If
        Next
        Return dt

    End Function

End Class


''' <summary>
''' All properties are marked DataMember, so all of them are serialized. The counts are strings, so
''' they travel as text rather than numbers.
''' </summary>
<DataContract()> Public Class JobCompletedFilter

    <DataMember()> Public Property ScheduleName As String
    <DataMember()> Public Property JobStatus As String
    <DataMember()> Public Property InspectionCount As String
    <DataMember()> Public Property SuccessCount As String
    <DataMember()> Public Property FailedCount As String
    <DataMember()> Public Property JobType As String
    <DataMember()> Public Property CommunicationType As String
    ''' <summary>
    ''' Being nullable, this flag has an unset state that is distinct from False.
    ''' </summary>
    <DataMember()> Public Property IsDownloaded As Nullable(Of Boolean)

    <DataMember()> Public Property FilterString As String

End Class

<DataContract()> Public Class JobCompletedHistory
    <DataMember()> Public Property InspectioNo As String
    <DataMember()> Public Property ProcessNo As String
    <DataMember()> Public Property Entity As String
    <DataMember()> Public Property Customer As String
    <DataMember()> Public Property CustomerAddress As String
    <DataMember()> Public Property Result As String
    <DataMember()> Public Property JobStatus As String
    <DataMember()> Public Property Inspector As String
    <DataMember()> Public Property FilterString As String
End Class

<DataContract()> Public Class BLFOSyncTables
    Inherits BaseBusiness


    ''' <summary>
    ''' Each member has an explicit number from 1 to 9, so its value stays the same even if the
    ''' members are reordered.
    ''' </summary>
    Public Enum enmSyncTables
        CC_CONFIG = 1
        PR_DEFAULT = 2
        TRANSLATION = 3
        V3_Brand = 4
        V3_AssetCategory = 5
        V3_Asset = 6
        OBJECTS = 7
        ENTITY = 8
        BPMDefinition = 9
    End Enum

    <DataMember()> Public Property dbId As Long
    <DataMember()> Public Property dbTableName As String
    <DataMember()> Public Property dbTableCode As String
    <DataMember()> Public Property dbRefreshValue As String
    <DataMember()> Public Property dbReferenceId As Nullable(Of Long)
    <DataMember()> Public Property dbCreatedUserId As Nullable(Of Integer)
    <DataMember()> Public Property dbCreatedDate As Nullable(Of DateTime)
    <DataMember()> Public Property dbModifiedUserId As Nullable(Of Integer)
    <DataMember()> Public Property dbModifiedDate As Nullable(Of DateTime)
    <DataMember()> Public Property dbClientID As Nullable(Of Integer)
    <DataMember()> Public Property dbIsDeleted As Nullable(Of Boolean)
    <DataMember()> Public Property dbRecordCounts As Nullable(Of Long)

    ''' <summary>
    ''' Returns the first matching row as a new BLFOSyncTables, or Nothing when no row matches.
    ''' </summary>
    Public Function GetSyncTablesbyTableCode(ByVal ClientId As Integer, ByVal tableCode As String, ByVal referenceId As Long) As BLFOSyncTables
        Dim dlFOSyncTableCode As DLFO_SyncTables
        Dim result As BLFOSyncTables
        Dim q As IQueryable(Of PI_FO_SyncTable)
        Try
            dlFOSyncTableCode = New DLFO_SyncTables()
            q = dlFOSyncTableCode.GetSyncTablesbyCode()
            ' Codes are compared after ToUpper, so "abc" matches "ABC". A row matches this client
            ' or has a null ClientID. A referenceId of 0 disables the reference filter; for
            ' example, 7 matches only ReferenceId 7. Only six fields are projected, so client,
            ' audit and count properties stay unset.
            result = q.Where(Function(a) a.TableCode.ToUpper = tableCode.ToUpper AndAlso (a.ClientID = ClientId OrElse a.ClientID Is Nothing) AndAlso (a.ReferenceId = referenceId OrElse referenceId = 0)).Select(Function(a) New BLFOSyncTables With {.dbId = a.ID, .dbTableName = a.TableName, .dbTableCode = a.TableCode, .dbRefreshValue = a.RefreshValue, .dbReferenceId = a.ReferenceId, .dbIsDeleted = a.IsDeleted}).FirstOrDefault

        Catch ex As WebFaultException
            ' Both catch blocks rethrow to the caller, so this method handles no error itself.
            Throw ex

        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Uses the same code and client rules as GetSyncTablesbyTableCode but has no reference filter.
    ''' It returns every match, or an empty list when none match.
    ''' </summary>
    Public Function GetSyncTablesListbyTableCode(ByVal ClientId As Integer, ByVal tableCode As String) As List(Of BLFOSyncTables)
        Dim dlFOSyncTableCode As DLFO_SyncTables
        Dim result As List(Of BLFOSyncTables)
        Dim q As IQueryable(Of PI_FO_SyncTable)
        Try
            dlFOSyncTableCode = New DLFO_SyncTables()
            q = dlFOSyncTableCode.GetSyncTablesbyCode()
            result = q.Where(Function(a) a.TableCode.ToUpper = tableCode.ToUpper AndAlso (a.ClientID = ClientId OrElse a.ClientID Is Nothing)).Select(Function(a) New BLFOSyncTables With {.dbId = a.ID, .dbTableName = a.TableName, .dbTableCode = a.TableCode, .dbRefreshValue = a.RefreshValue, .dbReferenceId = a.ReferenceId, .dbIsDeleted = a.IsDeleted}).ToList

        Catch ex As WebFaultException
            Throw ex

        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Only the ID, name, code, refresh value, reference, creator, modifier, client and deleted
    ''' fields are copied. Dates and record counts are not copied, and the returned Long comes from
    ''' SaveOrUpdate.
    ''' </summary>
    Public Function SaveFO_SyncTables(ByVal userId As Integer, ByVal loData As BLFOSyncTables) As Long
        Dim dlFOSyncTableCode As DLFO_SyncTables
        Dim dbFOSyncTableCode As PI_FO_SyncTable
        Dim result As Long
        Try
            dlFOSyncTableCode = New DLFO_SyncTables()
            dbFOSyncTableCode = New PI_FO_SyncTable

            dbFOSyncTableCode.ID = loData.dbId
            dbFOSyncTableCode.TableName = loData.dbTableName
            dbFOSyncTableCode.TableCode = loData.dbTableCode
            dbFOSyncTableCode.RefreshValue = loData.dbRefreshValue
            dbFOSyncTableCode.ReferenceId = loData.dbReferenceId
            dbFOSyncTableCode.CreatedUserId = loData.dbCreatedUserId
            dbFOSyncTableCode.ModifiedUserId = loData.dbModifiedUserId
            dbFOSyncTableCode.ClientID = loData.dbClientID
            dbFOSyncTableCode.IsDeleted = loData.dbIsDeleted

            result = dlFOSyncTableCode.SaveOrUpdate(dbFOSyncTableCode)

        Catch ex As WebFaultException
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try


        Return result

    End Function

End Class
