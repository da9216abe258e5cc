' Holds one photo attached to a service execution and passes photo queries, inserts, updates and
' deletes to DLPhotoManagement and related data classes, converting between this data-contract
' class and DormeVelPhotoManagement entities. Integer ids start at Integer.MaxValue, and that
' value or 0 marks a record as not yet stored, so the insert methods send it to an insert rather
' than an update. Photo attachment paths are underscore-separated segments ending in the photo
' name and its extension. ImagesSplit, dbPhotoName and DeletePhotoServiceweb all read that layout,
' while a service execution's PhotoNames column keeps the same names as a comma-separated list.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
Imports Ionic.Zip
Imports WELMERIA.Notifications
Imports DocumentFormat

<DataContract()> _
Partial Public Class BLPhotoManagement
    Inherits BaseBusiness

#Region "Constructor"
    ''' <summary>
    ''' Does nothing itself; the Integer.MaxValue defaults come from the field initializers, so a
    ''' new instance counts as unsaved until its ids are assigned.
    ''' </summary>
    Sub New()

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Nullable, yet it starts at Integer.MaxValue rather than Nothing; the insert methods copy it
    ''' unchanged into ServiceExecutionId.
    ''' </summary>
    Private _dbProjectExecutionID As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbProjectExecutionID() As Integer?
        Get
            Return _dbProjectExecutionID
        End Get
        Set(ByVal value As Integer?)
            _dbProjectExecutionID = value
        End Set
    End Property

    Private _dbAgendamentorId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbAgendamentorId() As Integer?
        Get
            Return _dbAgendamentorId
        End Get
        Set(ByVal value As Integer?)
            _dbAgendamentorId = value
        End Set
    End Property

    ''' <summary>
    ''' GetBussinessObject never maps ProjectServiceId, so objects it builds keep this
    ''' Integer.MaxValue default.
    ''' </summary>
    Private _dbProjectServiceId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbProjectServiceId() As Integer?
        Get
            Return _dbProjectServiceId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectServiceId = value
        End Set
    End Property


    ''' <summary>
    ''' A value of 0 or Integer.MaxValue makes InsertPhotoManagement and InsertPhotoNamesWeb treat
    ''' the record as new; any other value sends it to the update batch in InsertPhotoManagement.
    ''' </summary>
    Private _dbPhotoManagementId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbPhotoManagementId() As Integer?
        Get
            Return _dbPhotoManagementId
        End Get
        Set(ByVal value As Integer?)
            _dbPhotoManagementId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbProjectName() As String


    <DataMember()> _
    Public Property dbObjectName() As String

    <DataMember()> _
    Public Property dbServiceName() As String


    <DataMember()> _
    Public Property dbZonaName() As String

    Private _dbZonaId As String = Integer.MaxValue
    <DataMember()> _
    Public Property dbZonaId() As Integer
        Get
            Return _dbZonaId
        End Get
        Set(ByVal value As Integer)
            _dbZonaId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceGroupName() As String

    <DataMember()> _
    Public Property dbElementName() As String

    Private _dbElementId As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbElementId() As Integer
        Get
            Return _dbElementId
        End Get
        Set(ByVal value As Integer)
            _dbElementId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbParameterName() As String


    <DataMember()> _
    Public Property dbObservation() As String

    ''' <summary>
    ''' Comma-separated photo names; GetPhotosServices fills it with the single name that
    ''' ImagesSplit takes from the attachment path.
    ''' </summary>
    <DataMember()> _
    Public Property dbPhotos() As String

    ''' <summary>
    ''' Has no DataMember, so it is not serialized. It returns the first dbPhotos entry whose
    ''' "_name." appears in the attachment path: with dbPhotos "3, 7" and path "x_1_2_3_4_5_7.jpg",
    ''' "3" fails because "_3." is absent and "7" is returned. If the path is empty or no entry
    ''' matches, it returns the whole dbPhotos string.
    ''' </summary>
    Public ReadOnly Property dbPhotoName As String
        Get
            If (Not String.IsNullOrEmpty(_dbPhotoAttachmentPath)) Then
                ' Entries are trimmed, so a space after a comma does not block the match.
                For Each objPhotoName In _dbPhotos.Split(",")
                    objPhotoName = objPhotoName.Trim()
                    If _dbPhotoAttachmentPath.IndexOf("_" & objPhotoName & ".") > -1 Then
                        Return objPhotoName
                    End If
                Next
            End If
            Return _dbPhotos
        End Get
    End Property

    Private _dbPhotoAttachmentPath As String
    <DataMember()> _
    Public Property dbPhotoAttachmentPath() As String
        Get
            Return _dbPhotoAttachmentPath
        End Get
        Set(ByVal value As String)
            _dbPhotoAttachmentPath = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLocal() As String


    <DataMember()> _
    Public Property dbPhotoComment() As String

    ''' <summary>
    ''' The value is kept as an Integer but exposed as a String, so every get and set converts it;
    ''' GetPhotosForRelatorioService compares it with an Integer service id.
    ''' </summary>
    Private _dbServiceId As Integer
    <DataMember()> _
    Public Property dbServiceId() As String
        Get
            Return _dbServiceId
        End Get
        Set(ByVal value As String)
            _dbServiceId = value
        End Set
    End Property


    Private _dbProjectId As Integer
    <DataMember()> _
    Public Property dbProjectId() As String
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As String)
            _dbProjectId = value
        End Set
    End Property

    Private _dbProjectObjectId As Integer
    <DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Zero means the argument was not given; the arguments go to GetData and the result is
    ''' materialised into a list.
    ''' </summary>
    Public Shared Function GetPhotoManagement(Optional ByVal TechnicoId As Integer = 0, Optional ByVal ZonaId As Integer = 0, Optional ByVal ProjectSreviceId As Integer = 0, Optional ByVal AgendamentorId As Integer = 0) As List(Of BLPhotoManagement)
        Return GetData(TechnicoId, ZonaId, ProjectSreviceId, AgendamentorId).ToList()
    End Function

    ''' <summary>
    ''' Sends records marked new (id 0 or Integer.MaxValue) to one batch insert and all others to
    ''' one batch update. It returns True whatever the counts, and nothing here catches data-layer
    ''' exceptions.
    ''' </summary>
    Public Shared Function InsertPhotoManagement(ByVal pPhotoManagement As List(Of BLPhotoManagement)) As Boolean
        Dim lstPhotoManagement As New List(Of DormeVelPhotoManagement)
        lstPhotoManagement = (From pPhotoResult In pPhotoManagement Where pPhotoResult.dbPhotoManagementId = 0 OrElse pPhotoResult.dbPhotoManagementId = Integer.MaxValue
                         Select New DormeVelPhotoManagement() With {.PhotoAttachmentPath = pPhotoResult.dbPhotoAttachmentPath, .ServiceExecutionId = pPhotoResult.dbProjectExecutionID, .PhotoManagementId = pPhotoResult.dbPhotoManagementId, .ZonaId = pPhotoResult.dbZonaId, .AgendamentorId = pPhotoResult.dbAgendamentorId, .ElementId = pPhotoResult.dbElementId, .ProjectServiceId = pPhotoResult.dbProjectServiceId}).ToList()
        If lstPhotoManagement.Count <> 0 Then
            DLPhotoManagement.InsertPhotoManagement(lstPhotoManagement)
            lstPhotoManagement.Clear()
        End If

        ' This is the exact complement of the first filter, so each input record lands in exactly
        ' one of the two batches.
        lstPhotoManagement = (From pPhotoResult In pPhotoManagement Where pPhotoResult.dbPhotoManagementId <> 0 AndAlso pPhotoResult.dbPhotoManagementId <> Integer.MaxValue
                         Select New DormeVelPhotoManagement() With {.PhotoAttachmentPath = pPhotoResult.dbPhotoAttachmentPath, .ServiceExecutionId = pPhotoResult.dbProjectExecutionID, .PhotoManagementId = pPhotoResult.dbPhotoManagementId, .ZonaId = pPhotoResult.dbZonaId, .AgendamentorId = pPhotoResult.dbAgendamentorId, .ElementId = pPhotoResult.dbElementId, .ProjectServiceId = pPhotoResult.dbProjectServiceId}).ToList()
        If lstPhotoManagement.Count <> 0 Then
            DLPhotoManagement.UpdatePhotoManagement(lstPhotoManagement)
        End If

        Return True
    End Function

    Public Shared Function GetMaxId() As Integer
        Return DLPhotoManagement.GetMaxId()
    End Function

    ''' <summary>
    ''' The sub-template decides the service: if it maps to service 12, only photos whose
    ''' dbServiceId is 12 are returned. A service id of 0 returns every photo for the project and
    ''' object.
    ''' </summary>
    Public Shared Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLPhotoManagement)
        Dim ServiceId As Integer = DLRelatorioTemplate.GetServiceId(SubTemplateId)
        Dim LstPhotos As List(Of BLPhotoManagement) = BLPhotoManagement.GetPhotosForRelatorio(ProjectId, ProjectObjectId)
        If ServiceId <> 0 Then
            LstPhotos = LstPhotos.Where(Function(objPhotos) objPhotos.dbServiceId = ServiceId).ToList()
        End If
        Return LstPhotos
    End Function

    Public Shared Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of BLPhotoManagement)
        Dim LstPhotos As List(Of BLPhotoManagement) = BLPhotoManagement.GetPhotosForRelatorioAncWise(ProjectId, objectId, serviceId)
        Return LstPhotos
    End Function

    Public Shared Function DeletePhoto(pAttachedFullPhotoName As String) As Boolean
        Return DLPhotoManagement.DeletePhoto(pAttachedFullPhotoName)
    End Function

    Public Shared Function DeleteUnMappedPhotos(iPhotomanagementIds As List(Of Integer)) As Boolean
        Return DLPhotoManagement.DeleteUnMappedPhotos(iPhotomanagementIds)
    End Function

    ''' <summary>
    ''' Builds the objects through GetBussinessObject and forces the query with ToList.
    ''' </summary>
    Public Shared Function GetRestorePhotos(pProjectID As Integer) As List(Of BLPhotoManagement)
        Return GetBussinessObject(DLPhotoManagement.GetRestorePhotos(pProjectID)).ToList()
    End Function

    ''' <summary>
    ''' Returns an IQueryable, so the projection runs only when the caller enumerates it. It copies
    ''' six fields, leaving dbProjectServiceId at Integer.MaxValue and dbPhotos unset.
    ''' </summary>
    Public Shared Function GetBussinessObject(ByVal iqPhotomanagement As IQueryable(Of DormeVelPhotoManagement)) As IQueryable(Of BLPhotoManagement)
        Return (From objDlPhotoManagement In iqPhotomanagement
                Select New BLPhotoManagement() With
                {
                   .dbAgendamentorId = objDlPhotoManagement.AgendamentorId,
                   .dbElementId = objDlPhotoManagement.ElementId,
                   .dbZonaId = objDlPhotoManagement.ZonaId,
                   .dbProjectExecutionID = objDlPhotoManagement.ServiceExecutionId,
                   .dbPhotoManagementId = objDlPhotoManagement.PhotoManagementId,
                   .dbPhotoAttachmentPath = objDlPhotoManagement.PhotoAttachmentPath
                   })
    End Function

    ''' <summary>
    ''' Maps the same fields as GetBussinessObject plus ProjectServiceId, and sets dbPhotos to the
    ''' name found in each attachment path.
    ''' </summary>
    Public Shared Function GetPhotosServices(ByVal pServiceExecutionId As Integer, ByVal pAgendamentorId As Integer, ByVal pProjectServiceID As Integer, ByVal pElementId As Integer, ByVal pZonaID As Integer) As List(Of BLPhotoManagement)
        Return (From objPhotoManagement In DLPhotoManagement.GetPhotosServices(pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
                Select New BLPhotoManagement() With {.dbPhotoManagementId = objPhotoManagement.PhotoManagementId,
                    .dbProjectExecutionID = objPhotoManagement.ServiceExecutionId,
                    .dbAgendamentorId = objPhotoManagement.AgendamentorId,
                    .dbProjectServiceId = objPhotoManagement.ProjectServiceId,
                    .dbZonaId = objPhotoManagement.ZonaId,
                    .dbElementId = objPhotoManagement.ElementId,
                    .dbPhotoAttachmentPath = objPhotoManagement.PhotoAttachmentPath,
                    .dbPhotos = ImagesSplit(objPhotoManagement.PhotoAttachmentPath)}).ToList()
    End Function

    ''' <summary>
    ''' Takes the text after the last underscore and cuts it at the first dot: "a_1_2_3_4_5_8.jpg"
    ''' gives "8.jpg" and then "8". If there is no underscore, LastIndexOf returns -1, so the whole
    ''' string is cut at its first dot.
    ''' </summary>
    Public Shared Function ImagesSplit(ByVal ImageName As String) As String
        If ImageName Is Nothing Then
            Return String.Empty
        End If
        Return ImageName.Substring(ImageName.LastIndexOf("_") + 1).Split(".")(0)
    End Function

    ''' <summary>
    ''' Counts the service executions matching the five keys whose PhotoNames list holds the name as
    ''' a whole entry, so a result above 0 means the name is already used. Wrapping both sides in
    ''' commas stops partial hits: ",12,3," does not contain ",2,". Entries are not trimmed, so "1,
    ''' 2" does not match "2".
    ''' </summary>
    Public Shared Function CheckPhotosDuplicate(ByVal pPhotoAttachement As String, ByVal pServiceExecutionId As Integer, ByVal pAgendamentorId As Integer, ByVal pProjectServiceID As Integer, ByVal pElementId As Integer, ByVal pZonaID As Integer) As Integer
        Return (From objserviceExecution In DLPhotoManagement.CheckPhotosDuplicate(pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
                Where (String.Concat(",", objserviceExecution.PhotoNames, ",").Contains(String.Concat(",", pPhotoAttachement, ",")))).Count()
    End Function

    ''' <summary>
    ''' Returns the rows the data layer deleted, or 0 when the path is Nothing.
    ''' </summary>
    Public Shared Function DeletePhotoServiceweb(ByVal pPhotoAttacementPath As String) As Integer
        Dim rowEffecctes As Integer
        Dim _BrareVio As New BrareVio()
        If pPhotoAttacementPath IsNot Nothing Then
            ' Segment layout: for "P_10_20_30_40_50_7.jpg", 10 is AgendamentorId, 20 ElementId, 30
            ' ProjectExecutionID, 40 ProjectServiceId, 50 ZonaId and "7.jpg" the photo. Segment 0
            ' is not used, and the path needs at least seven segments.
            Dim pPathName As String() = pPhotoAttacementPath.Split("_")
            Dim strPhotos As String = Nothing
            Dim objserviceExecution = _BrareVio.DormeVelServiceExecutions.Where(Function(a) a.ProjectExecutionID = CDbl(pPathName(3)) AndAlso
                                                                                       a.AgendamentorId = CDbl(pPathName(1)) AndAlso
                                                                                       a.ProjectServiceId = CDbl(pPathName(4)) AndAlso
                                                                                       a.ElementId = CDbl(pPathName(2)) AndAlso
                                                                                       a.ZonaId = CDbl(pPathName(5))).FirstOrDefault()
            ' Only the whole string is trimmed, not each entry, so names are compared exactly as
            ' stored between commas.
            Dim LstPhotoName As List(Of String) = objserviceExecution.PhotoNames.Trim().Split(",").ToList()
            ' "7.jpg" becomes {"7", "jpg"}, and any list entry equal to either piece is removed;
            ' "5,7,9" becomes "5,9".
            Dim photoNameIs As String() = pPathName(6).Trim().Split(".")

            LstPhotoName = LstPhotoName.Where(Function(b) Not photoNameIs.Contains(b)).Select(Function(b) b).ToList()

            ' Joins the remaining names back with commas. If every name was removed, strPhotos
            ' stays Nothing and that is what gets written.
            For Each ObjName As String In LstPhotoName
                If strPhotos = Nothing Then
                    strPhotos = ObjName
                Else
                    strPhotos = strPhotos & "," & ObjName
                End If

            Next
            ' The execution's name list is rewritten before the photo row is deleted. Both calls
            ' are keyed from the same path segments, which are passed as strings.
            DLProjectServiceExecution.UpdatePhotosServiceWeb(strPhotos, pPathName(3), pPathName(1), pPathName(4), pPathName(2), pPathName(5))
            rowEffecctes = DLPhotoManagement.DeletePhotoServiceweb(pPhotoAttacementPath)
        End If

        Return rowEffecctes

    End Function

    ''' <summary>
    ''' Inserts only records marked new; unlike InsertPhotoManagement it has no update branch. It
    ''' returns the data layer's insert result, or 0, the Integer default, when no record qualifies
    ''' because the function then ends without a Return.
    ''' </summary>
    Public Shared Function InsertPhotoNamesWeb(ByVal pPhotoManagement As List(Of BLPhotoManagement)) As Integer

        Dim lstPhotoManagement As List(Of DormeVelPhotoManagement)
        lstPhotoManagement = (From pPhotoResult In pPhotoManagement Where pPhotoResult.dbPhotoManagementId = 0 OrElse pPhotoResult.dbPhotoManagementId = Integer.MaxValue
                         Select New DormeVelPhotoManagement() With {.PhotoAttachmentPath = pPhotoResult.dbPhotoAttachmentPath,
                                                                          .ServiceExecutionId = pPhotoResult.dbProjectExecutionID,
                                                                          .PhotoManagementId = pPhotoResult.dbPhotoManagementId,
                                                                          .ZonaId = pPhotoResult.dbZonaId,
                                                                          .AgendamentorId = pPhotoResult.dbAgendamentorId,
                                                                          .ElementId = pPhotoResult.dbElementId, .ProjectServiceId = pPhotoResult.dbProjectServiceId}).ToList()

        If lstPhotoManagement.Count <> 0 Then
            Dim resulr = DLPhotoManagement.InsertPhotoNamesWeb(lstPhotoManagement)
            lstPhotoManagement.Clear()
            Return resulr
        End If

    End Function

#End Region


End Class
