' Links an entity to a project, optionally narrowed to one project object, and exposes the link as
' a serializable data contract. Saving copies the properties onto a PI_ProjectEntity row and
' passes it to DLProjectEntity, and deletion goes straight to that layer. The lookups and the
' duplicate check query PI_ProjectEntities through a new BrareVio context on each call.
' SaveProjectEntity does no duplicate check itself, so uniqueness depends on calling
' CheckDuplicateProjectEntity first.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Data.Linq.SqlClient
Imports WELMERIA.Utilities
Imports System.Data
Imports System.ServiceModel.Web
Imports PI.Utilities
Imports System.Linq.Dynamic.Core
Imports PI.TranslationLayer
Imports PI.Connector
Imports IxteVex.CommonBusiness
Imports WELMERIA.Web.Libraries
Imports WELMERIA.Notifications

<DataContract()> _
Public Class BLProjectEntity
    Inherits BaseBusiness
#Region "Variables and Properties"

    ''' <summary>
    ''' Zero marks a link that is not yet stored, and SaveProjectEntity reports it with the Added
    ''' message key.
    ''' </summary>
    Private _dbID As Long = 0
    <DataMember()> Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal Value As Long)
            _dbID = Value
        End Set
    End Property

    Private _dbProjectId_DormeVelProjectBasics As Long = 0
    <DataMember()> Public Property dbProjectId_DormeVelProjectBasics() As Long
        Get
            Return _dbProjectId_DormeVelProjectBasics
        End Get
        Set(ByVal Value As Long)
            _dbProjectId_DormeVelProjectBasics = Value
        End Set
    End Property

    Private _dbID_PI_Entity As Long = 0
    <DataMember()> Public Property dbID_PI_Entity() As Long
        Get
            Return _dbID_PI_Entity
        End Get
        Set(ByVal Value As Long)
            _dbID_PI_Entity = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing marks a link to the whole project. GetProjectEntityIdByEntity falls back to such
    ''' rows, and CheckDuplicateProjectEntity compares them as their own group.
    ''' </summary>
    Private _dbID_ProjectObjects As Long?
    <DataMember()> Public Property dbID_ProjectObjects() As Long?
        Get
            Return _dbID_ProjectObjects
        End Get
        Set(ByVal Value As Long?)
            _dbID_ProjectObjects = Value
        End Set
    End Property

    Private _dbCreatedUserID As Integer?
    <DataMember()> Public Property dbCreatedUserID() As Integer?
        Get
            Return _dbCreatedUserID
        End Get
        Set(ByVal Value As Integer?)
            _dbCreatedUserID = Value
        End Set
    End Property
#End Region

#Region "Save/Update"

    ''' <summary>
    ''' Reads from the entity argument, not from this instance. The result is whatever
    ''' DLProjectEntity returns, and messageKey is assigned before the save, so it is set even if
    ''' the save throws.
    ''' </summary>
    Public Function SaveProjectEntity(ByVal entity As BLProjectEntity, ByRef messageKey As String) As Long
        Dim dataEntity As New PI_ProjectEntity
        Dim dalEntity As New DLProjectEntity

        dataEntity.ID = entity.dbID
        dataEntity.ID_PI_Entity = entity.dbID_PI_Entity
        dataEntity.ProjectId_DormeVelProjectBasics = entity.dbProjectId_DormeVelProjectBasics
        dataEntity.ProjectObjectId_DormeVelProjectObjects = entity.dbID_ProjectObjects
        ' The creation date is stamped on every call, updates included.
        dataEntity.createdDate = BaseBusiness.GetCurrentDateTime
        dataEntity.createduserId = entity.dbCreatedUserID

        If (entity.dbID = 0) Then
            messageKey = "Added"
        Else
            messageKey = "Updated"
        End If
        Return dalEntity.SaveProjectEntity(dataEntity)
    End Function
#End Region

#Region "Delete"

    Public Function DeleteProjectEntity(ByVal projectEntityID As Long) As Long
        Return (New DLProjectEntity).DeleteProjectEntity(projectEntityID)
    End Function

#End Region

#Region "Get"


    ''' <summary>
    ''' Returns the ID of the first link for this entity and project, whatever its project object,
    ''' or 0 if none exists. Errors are logged and also give 0, so a failure looks the same as a
    ''' missing link.
    ''' </summary>
    Public Function GetProjectEntityIdByEntityProjectID(pEntityID As Long, pProjectID As Long) As Long
        Dim entityId As Long

        Try
            Dim ObjData As New BrareVio
            ' Casting ID to Long? makes FirstOrDefault yield Nothing rather than 0 on no match.
            Dim ProjectEntityId = (From a In ObjData.PI_ProjectEntities
                                    Where a.ID_PI_Entity = pEntityID AndAlso
                                    a.ProjectId_DormeVelProjectBasics = pProjectID
                                    Select CType(a.ID, Long?)).FirstOrDefault

            If (Not ProjectEntityId.HasValue) Then ProjectEntityId = 0
            entityId = ProjectEntityId

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectEntity Class in ProjectEntityExistByEntityProjectID()" & ex.Message)
        End Try

        Return entityId
    End Function

    ''' <summary>
    ''' Prefers an exact project-object match and otherwise falls back to the project-wide link with
    ''' a null object ID. Example: entity 5, project 7, object 3, where only a null-object row with
    ''' ID 12 exists. The first query yields Nothing and the fallback returns 12.
    ''' </summary>
    Public Function GetProjectEntityIdByEntity(pEntityID As Long, pProjectID As Long, pProjectObjectID As Long) As Long
        Dim entityId As Long

        Try
            Dim ObjData As New BrareVio
            Dim ProjectEntityId = (From a In ObjData.PI_ProjectEntities
                                    Where a.ID_PI_Entity = pEntityID AndAlso a.ProjectId_DormeVelProjectBasics = pProjectID AndAlso
                                    a.ProjectObjectId_DormeVelProjectObjects = pProjectObjectID
                                    Select CType(a.ID, Long?)).FirstOrDefault

            If ProjectEntityId Is Nothing Then
                ProjectEntityId = (From a In ObjData.PI_ProjectEntities
                                    Where a.ID_PI_Entity = pEntityID AndAlso
                                    a.ProjectObjectId_DormeVelProjectObjects Is Nothing AndAlso
                                    a.ProjectId_DormeVelProjectBasics = pProjectID
                                    Select CType(a.ID, Long?)).FirstOrDefault
                If (Not ProjectEntityId.HasValue) Then ProjectEntityId = 0
            End If
            entityId = ProjectEntityId
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectEntity Class in ProjectEntityExistByEntityProjectID()" & ex.Message)
        End Try

        Return entityId
    End Function


    ''' <summary>
    ''' Returns True when no other row shares this entity, project and object scope. Otherwise it
    ''' throws with a localized message, so it never returns False. pID keeps the row being edited
    ''' out of the count.
    ''' </summary>
    Public Function CheckDuplicateProjectEntity(pID As Long, pProjectId As Long, pProjectObjectId As Long, pEntityId As Long) As Boolean
        Dim result As Boolean

        Try

            Dim ObjData As New BrareVio
            Dim ProjectEntityIds = (From a In ObjData.PI_ProjectEntities
                                    Where a.ID <> pID AndAlso a.ID_PI_Entity = pEntityId AndAlso
                                    a.ProjectId_DormeVelProjectBasics = pProjectId)

            ' A positive object ID checks only that object. Zero or less compares against
            ' project-wide rows. Example: editing row 10 for entity 5 in project 7 with object 0
            ' counts the other rows for that entity and project whose object ID is null.
            If (pProjectObjectId > 0) Then
                ProjectEntityIds = ProjectEntityIds.Where(Function(a) a.ProjectObjectId_DormeVelProjectObjects = pProjectObjectId)
            Else
                ProjectEntityIds = ProjectEntityIds.Where(Function(a) a.ProjectObjectId_DormeVelProjectObjects Is Nothing)
            End If

            If ProjectEntityIds.Count = 0 Then
                result = True
            Else
                Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ProjectEntidadesDuplicate", "Already exist this entity. Please select new entity"), "CheckDuplicateProjectEntity")
            End If
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectEntity Class in ProjectEntityExistByEntityProjectID()" & ex.Message)
            Throw ex
        End Try

        Return result
    End Function


#End Region
End Class
