' Creates, updates, deletes and reads status history rows, and serves as the serializable business
' object for them. The entity-based insert copies a BLStatusHistory onto a new PI_StatusHistory
' through MapToLinqEntity and passes it to DLStatusHistory. The update methods query
' PI_StatusHistories through a fresh BrareVio context, project the matches into BLStatusHistory
' with new dates substituted, and rebuild detached PI_StatusHistory objects for the
' DLStatusHistory update calls. Deletion runs directly on the context, and each method opens its
' own context, so no state is shared between calls. The Boolean methods return True on every path
' that finishes.
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Only members marked DataMember are serialized by the DataContractSerializer, so a new property
''' must carry the attribute to cross a service boundary.
''' </summary>
<DataContract>
Public Class BLStatusHistory
    Inherits BaseBusiness
#Region "Properties"
    ''' <summary>
    ''' An instance built with New holds Int32.MaxValue here until the value is set, and the
    ''' parameter-based InsertStatusHistory overload never sets it.
    ''' </summary>
    <DataMember>
    Property dbId As Integer = Int32.MaxValue

    ''' <summary>
    ''' Unlike the sibling ids, which start at Int32.MaxValue, this one starts as Nothing.
    ''' </summary>
    <DataMember>
    Property dbProjectId_DormeVelProjectBasics As Nullable(Of Integer) = Nothing

    <DataMember>
    Property dbProjectObjectId_DormeVelProjectObjects As Nullable(Of Integer) = Int32.MaxValue

    <DataMember>
    Property dbProjectServiceId_DormeVelProjectServices As Nullable(Of Integer) = Int32.MaxValue

    <DataMember>
    Property dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Integer) = Int32.MaxValue

    <DataMember>
    Property dbStatusID As Nullable(Of Integer) = Int32.MaxValue

    ''' <summary>
    ''' The parameter-based insert writes 0 here, not Nothing, when no product group id is passed.
    ''' </summary>
    <DataMember>
    Property dbPIServiceTypeId_PI_TblMasterServiceType As Nullable(Of Long)

    ''' <summary>
    ''' DateTime.MaxValue is only the starting value; every method in this class that builds an
    ''' instance assigns its own date.
    ''' </summary>
    <DataMember>
    Property dbStatusDate As Nullable(Of DateTime) = DateTime.MaxValue

    <DataMember>
    Property dbRequestedDate As Nullable(Of DateTime)

    <DataMember>
    Property dbCreatedDate As Nullable(Of DateTime)

    <DataMember>
    Property dbTechnicoId As Nullable(Of Long)

    ''' <summary>
    ''' Filled only by the read paths, from PI_StatusInformation.Description; the insert and update
    ''' paths leave it empty.
    ''' </summary>
    <DataMember>
    Property dbDescription As String

#End Region
    ''' <summary>
    ''' Returns the id that DLStatusHistory.InsertStatusHistory gives back for the mapped
    ''' PI_StatusHistory.
    ''' </summary>
    Public Shared Function InsertStatusHistory(ByVal entity As BLStatusHistory) As Long
        Dim objPIStatus As New PI_StatusHistory
        MapToLinqEntity(entity, objPIStatus)
        Dim objId As Long = DLStatusHistory.InsertStatusHistory(objPIStatus)
        Return objId
    End Function

    ''' <summary>
    ''' Builds a BLStatusHistory from loose values and inserts it through the entity overload; the
    ''' new row's id is discarded.
    ''' </summary>
    Public Shared Function InsertStatusHistory(ByVal p_AgendamentorID As Integer?, ByVal ProjectId As Integer?, ByVal ProjectObjectId As Integer?, ByVal ProjectServiceId As Integer?, ByVal StatusId As Integer, ByVal p_CreatedDate As Date?, p_Technicoid As Long?, Optional ByVal p_RequestDate As Date = Nothing, Optional ByVal p_ProductGroupID As Long = 0) As Boolean
        Dim newStatus As New BLStatusHistory
        newStatus.dbAgendamentorId_DormeVelAgendamentor = p_AgendamentorID
        ' A project, object or service id of 0 is stored as Nothing, so 0 and Nothing give the
        ' same row (ProjectId 0 -> Nothing, 12 -> 12). The agendamentor id is passed through
        ' unchanged.
        newStatus.dbProjectId_DormeVelProjectBasics = IIf(ProjectId IsNot Nothing AndAlso ProjectId = 0, Nothing, ProjectId)
        newStatus.dbProjectObjectId_DormeVelProjectObjects = IIf(ProjectObjectId IsNot Nothing AndAlso ProjectObjectId = 0, Nothing, ProjectObjectId)
        newStatus.dbProjectServiceId_DormeVelProjectServices = IIf(ProjectServiceId IsNot Nothing AndAlso ProjectServiceId = 0, Nothing, ProjectServiceId)
        newStatus.dbStatusID = StatusId
        ' The default of 0 is stored as-is.
        newStatus.dbPIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupID
        newStatus.dbCreatedDate = Now
        ' An omitted p_RequestDate is the Date default, which compares equal to Nothing, so
        ' RequestedDate then stays null.
        If p_RequestDate <> Nothing Then
            newStatus.dbRequestedDate = p_RequestDate
        End If
        ' With no status date supplied, the status date equals the creation time taken a moment
        ' earlier.
        If p_CreatedDate Is Nothing Then
            newStatus.dbStatusDate = Now
        Else
            newStatus.dbStatusDate = p_CreatedDate
        End If
        newStatus.dbTechnicoId = p_Technicoid
        InsertStatusHistory(newStatus)
        Return True

    End Function

    ''' <summary>
    ''' Resets StatusDate on the project's ProjectCreated rows and on the ObjectCreated rows of the
    ''' matching objects, all to p_RegisterDate.
    ''' </summary>
    Public Shared Function UpdateStatusHistoryForProjects(ByVal ProjectId As Integer, ByVal p_RegisterDate As Date?, Optional ByVal p_RequestDate As Date = Nothing, Optional p_ProductGroupId As Long = 0) As Boolean
        Dim db As New BrareVio


        ' Project-level rows take the supplied request date and product group, replacing their
        ' stored values.
        Dim StatusHistoryList = (From a In db.PI_StatusHistories
                                      Where a.ProjectId_DormeVelProjectBasics = ProjectId And a.StatusID = BLStatusInformation.StatusInformation.ProjectCreated
                                      Select New BLStatusHistory With {.dbId = a.Id, .dbStatusID = a.StatusID, .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics, .dbProjectObjectId_DormeVelProjectObjects = a.ProjectObjectId_DormeVelProjectObjects, .dbProjectServiceId_DormeVelProjectServices = a.ProjectServiceId_DormeVelProjectServices, .dbRequestedDate = p_RequestDate, .dbPIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupId, .dbTechnicoId = a.TechnicoId, .dbStatusDate = p_RegisterDate, .dbCreatedDate = a.CreatedDate}).ToList()


        Dim lstOfObjects As New List(Of Integer)
        ' Only type "O" objects of this project whose StartDate compares equal to Nothing qualify;
        ' their ObjectCreated rows get the new date.
        lstOfObjects = (From a In db.DormeVelProjectObjects Where a.ProjectId = ProjectId And (a.StartDate = Nothing) And a.GoObjectType = "O" Select a.ProjectObjectId).ToList()

        If lstOfObjects IsNot Nothing And lstOfObjects.Count > 0 Then

            ' These rows keep their own RequestedDate. Unlike the project list, this projection
            ' sets no TechnicoId, so the objects sent down carry none.
            Dim StatusHistorObjectList = (From a In db.PI_StatusHistories
                                     Where a.ProjectId_DormeVelProjectBasics = ProjectId And a.StatusID = BLStatusInformation.StatusInformation.ObjectCreated And lstOfObjects.Contains(a.ProjectObjectId_DormeVelProjectObjects)
                                    Select New BLStatusHistory With {.dbId = a.Id, .dbStatusID = a.StatusID, .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics, .dbProjectObjectId_DormeVelProjectObjects = a.ProjectObjectId_DormeVelProjectObjects, .dbProjectServiceId_DormeVelProjectServices = a.ProjectServiceId_DormeVelProjectServices, .dbRequestedDate = a.RequestedDate, .dbPIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupId, .dbStatusDate = p_RegisterDate, .dbCreatedDate = a.CreatedDate}).ToList()

            'Add Updated date to Status History table
            DLStatusHistory.UpdateStatusHistoryForProjectObject((From a In StatusHistorObjectList Select New PI_StatusHistory With {.Id = a.dbId, .StatusID = a.dbStatusID, .ProjectId_DormeVelProjectBasics = a.dbProjectId_DormeVelProjectBasics, .ProjectObjectId_DormeVelProjectObjects = a.dbProjectObjectId_DormeVelProjectObjects, .ProjectServiceId_DormeVelProjectServices = a.dbProjectServiceId_DormeVelProjectServices, .RequestedDate = a.dbRequestedDate, .PIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupId, .StatusDate = p_RegisterDate, .CreatedDate = a.dbCreatedDate}).ToList())
        End If
        ' An omitted p_RequestDate reaches this projection as the Date default (1/1/0001), not as
        ' null, because it is assigned directly rather than checked as in the insert.
        DLStatusHistory.UpdateStatusHistoryForProjects((From a In StatusHistoryList Select New PI_StatusHistory With {.Id = a.dbId, .StatusID = a.dbStatusID, .ProjectId_DormeVelProjectBasics = a.dbProjectId_DormeVelProjectBasics, .ProjectObjectId_DormeVelProjectObjects = a.dbProjectObjectId_DormeVelProjectObjects, .ProjectServiceId_DormeVelProjectServices = a.dbProjectServiceId_DormeVelProjectServices, .PIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupId, .RequestedDate = p_RequestDate, .TechnicoId = a.dbTechnicoId, .StatusDate = p_RegisterDate, .CreatedDate = a.dbCreatedDate}).ToList())

        Return True
    End Function

    ''' <summary>
    ''' Rewrites StatusDate on one object's ObjectCreated rows, keeping their request date,
    ''' technician and creation date.
    ''' </summary>
    Public Shared Function UpdateStatusHistoryForObjects(ByVal p_ProjectId As Integer, ByVal p_ProjectObjectid As Integer, ByVal p_RegisterDate As Date?) As Boolean
        Dim db As New BrareVio

        ' No product group is projected here, so PIServiceTypeId is not set on the rows sent to
        ' DLStatusHistory.
        Dim StatusHistoryObjectList = (From a In db.PI_StatusHistories
                                Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.ProjectObjectId_DormeVelProjectObjects = p_ProjectObjectid And (a.StatusID = BLStatusInformation.StatusInformation.ObjectCreated)
                               Select New BLStatusHistory With {.dbId = a.Id, .dbStatusID = a.StatusID, .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics, .dbProjectObjectId_DormeVelProjectObjects = a.ProjectObjectId_DormeVelProjectObjects, .dbProjectServiceId_DormeVelProjectServices = a.ProjectServiceId_DormeVelProjectServices, .dbRequestedDate = a.RequestedDate, .dbTechnicoId = a.TechnicoId, .dbStatusDate = p_RegisterDate, .dbCreatedDate = a.CreatedDate}).ToList()
        'Add Updated date to Status History table
        DLStatusHistory.UpdateStatusHistoryForProjects((From a In StatusHistoryObjectList Select New PI_StatusHistory With {.Id = a.dbId, .StatusID = a.dbStatusID, .ProjectId_DormeVelProjectBasics = a.dbProjectId_DormeVelProjectBasics, .ProjectObjectId_DormeVelProjectObjects = a.dbProjectObjectId_DormeVelProjectObjects, .ProjectServiceId_DormeVelProjectServices = a.dbProjectServiceId_DormeVelProjectServices, .RequestedDate = a.dbRequestedDate, .TechnicoId = a.dbTechnicoId, .StatusDate = p_RegisterDate, .CreatedDate = a.dbCreatedDate}).ToList())

        Return True
    End Function

    ''' <summary>
    ''' The branches are tested in order and the first match wins. For example, (5, 7) deletes
    ''' object 7's ObjectCreated rows, (5, 0, 0, 12) deletes every status-12 row of project 5, and
    ''' (5) deletes all of project 5's rows.
    ''' </summary>
    Public Shared Function DeleteInStatusHistoryForObjects(ByVal p_ProjectId As Integer, Optional ByVal p_ProjectObjectid As Integer = 0, Optional ByVal p_ProjectServiceId As Integer = 0, Optional ByVal P_statusid As Integer = 0, Optional ByVal p_AgendamentorId As Integer = 0) As Boolean
        Dim db As New BrareVio
        Dim objPIStatusHistoryList As New List(Of PI_StatusHistory)
        ' This branch needs only P_statusid and p_ProjectServiceId to be positive; their values
        ' are not used in the filter, which always uses AgendamentorScheduleAllocated and the
        ' given object id, even when that id is 0.
        If p_AgendamentorId > 0 And P_statusid > 0 And p_ProjectServiceId > 0 Then
            objPIStatusHistoryList = (From a In db.PI_StatusHistories Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.ProjectObjectId_DormeVelProjectObjects = p_ProjectObjectid And a.StatusID = BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated And a.AgendamentorId_DormeVelAgendamentor = p_AgendamentorId).ToList()
        ElseIf p_ProjectId > 0 And P_statusid > 0 Then
            ' The status id is matched exactly across every object and service of the project.
            objPIStatusHistoryList = (From a In db.PI_StatusHistories Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.StatusID = P_statusid).ToList()
        ElseIf p_ProjectId > 0 And p_ProjectObjectid > 0 Then
            objPIStatusHistoryList = (From a In db.PI_StatusHistories Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.ProjectObjectId_DormeVelProjectObjects = p_ProjectObjectid And a.StatusID = BLStatusInformation.StatusInformation.ObjectCreated).ToList()
        Else
            ' Reached whenever none of the above hold, including a p_ProjectId of 0 or below,
            ' which then filters on that value.
            objPIStatusHistoryList = (From a In db.PI_StatusHistories Where a.ProjectId_DormeVelProjectBasics = p_ProjectId).ToList()
        End If
        If objPIStatusHistoryList IsNot Nothing Then
            ' Rows are only marked for deletion here; SubmitChanges issues the deletes, and an
            ' empty list deletes nothing.
            db.PI_StatusHistories.DeleteAllOnSubmit(Of PI_StatusHistory)(objPIStatusHistoryList)
            db.SubmitChanges()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets the ObjectCreated StatusDate from another type "O" object's StartDate, falling back to
    ''' the project's own StartDate.
    ''' </summary>
    Public Shared Function UpdateRegisterdateInStatusHistoryForObjects(ByVal p_ProjectId As Integer, ByVal p_ProjectObjectid As Integer) As Boolean
        Dim db As New BrareVio
        Dim StatusHistoryObjectList As List(Of BLStatusHistory)

        ' FirstOrDefault without ordering takes any other type "O" object in the project, so with
        ' several candidates the chosen date is not fixed.
        Dim RegisterdDate = (From a In db.DormeVelProjectObjects Where a.ProjectId = p_ProjectId And a.ProjectObjectId <> p_ProjectObjectid And a.GoObjectType = "O" Select a.StartDate).FirstOrDefault()
        ' The fallback applies when no other type "O" object exists or the found StartDate is
        ' null.
        If RegisterdDate Is Nothing OrElse String.IsNullOrEmpty(RegisterdDate.Value) Then
            RegisterdDate = (From a In db.DormeVelProjectBasics Where a.ProjectId = p_ProjectId Select a.StartDate).FirstOrDefault()

            ' In the fallback every ObjectCreated row of the project is updated, not only
            ' p_ProjectObjectid's. For example, project 5 with no dated sibling object stamps its
            ' own StartDate on all of them.
            StatusHistoryObjectList = (From a In db.PI_StatusHistories
                                Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And (a.StatusID = BLStatusInformation.StatusInformation.ObjectCreated)
                               Select New BLStatusHistory With {.dbId = a.Id, .dbStatusID = a.StatusID, .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics, .dbProjectObjectId_DormeVelProjectObjects = a.ProjectObjectId_DormeVelProjectObjects, .dbProjectServiceId_DormeVelProjectServices = a.ProjectServiceId_DormeVelProjectServices, .dbRequestedDate = a.RequestedDate, .dbStatusDate = RegisterdDate, .dbTechnicoId = a.TechnicoId, .dbCreatedDate = a.CreatedDate}).ToList()

        Else
            ' Otherwise only p_ProjectObjectid's rows take the sibling's date. For example, a call
            ' for object 7 whose sibling object 8 started on date D writes D.
            StatusHistoryObjectList = (From a In db.PI_StatusHistories
                               Where a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.ProjectObjectId_DormeVelProjectObjects = p_ProjectObjectid And (a.StatusID = BLStatusInformation.StatusInformation.ObjectCreated)
                              Select New BLStatusHistory With {.dbId = a.Id, .dbStatusID = a.StatusID, .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics, .dbProjectObjectId_DormeVelProjectObjects = a.ProjectObjectId_DormeVelProjectObjects, .dbProjectServiceId_DormeVelProjectServices = a.ProjectServiceId_DormeVelProjectServices, .dbRequestedDate = a.RequestedDate, .dbStatusDate = RegisterdDate, .dbTechnicoId = a.TechnicoId, .dbCreatedDate = a.CreatedDate}).ToList()

        End If
        ' StatusDate comes from the chosen branch's RegisterdDate.
        DLStatusHistory.UpdateStatusHistoryForProjects((From a In StatusHistoryObjectList Select New PI_StatusHistory With {.Id = a.dbId, .StatusID = a.dbStatusID, .ProjectId_DormeVelProjectBasics = a.dbProjectId_DormeVelProjectBasics, .ProjectObjectId_DormeVelProjectObjects = a.dbProjectObjectId_DormeVelProjectObjects, .ProjectServiceId_DormeVelProjectServices = a.dbProjectServiceId_DormeVelProjectServices, .RequestedDate = a.dbRequestedDate, .TechnicoId = a.dbTechnicoId, .StatusDate = a.dbStatusDate, .CreatedDate = a.dbCreatedDate}).ToList())

        Return True
    End Function

    ''' <summary>
    ''' Returns one entry per status, description and project id for the object, carrying the
    ''' earliest StatusDate, sorted ascending.
    ''' </summary>
    Public Shared Function GetHistoryStatus(ByVal ProjectObjectId As Long) As List(Of BLStatusHistory)
        Dim db As New BrareVio
        ' Min runs per group, so a status recorded twice for the object yields one entry with the
        ' earlier date; rows without a project id are dropped after grouping.
        Dim lstStatusHistory = (From a In db.PI_StatusHistories
                              Join b In db.PI_StatusInformations On a.StatusID Equals b.ID
                              Group By a.StatusID, a.ProjectObjectId_DormeVelProjectObjects, a.ProjectId_DormeVelProjectBasics, b.Description Into StatusDate = Min(a.StatusDate)
                              Where Not ProjectId_DormeVelProjectBasics Is Nothing AndAlso ProjectObjectId_DormeVelProjectObjects = ProjectObjectId
                              Select New BLStatusHistory With {.dbStatusID = StatusID, .dbStatusDate = StatusDate, .dbDescription = Description}
                              ).OrderBy(Function(a) a.dbStatusDate).ToList()


        Return lstStatusHistory
    End Function

    ''' <summary>
    ''' Returns a deferred query; no database work happens until the caller enumerates it, and the
    ''' description comes through the PI_StatusInformation navigation property.
    ''' </summary>
    Private Shared Function GetData(ByVal pqStatusHistory As IQueryable(Of PI_StatusHistory)) As IQueryable(Of BLStatusHistory)

        Return (From a In pqStatusHistory
                Select New BLStatusHistory With {.dbStatusDate = a.StatusDate,
                                                       .dbDescription = a.PI_StatusInformation.Description
                                                      }
                )


    End Function


End Class
