' Business layer for the ad hoc executions of a schedule and their lookup data. BLAdHocExecution
' reads PI_AdHocExecution rows through DLAdHocExecution, pulling in the status description and the
' schedule's reference number, and writes them back after stamping dates. AdHocExecution is a
' flattened view built from BLAdHocExecution that also carries the execution's image list, fetched
' from BLAdHocExeImages once per execution. Deleting an execution reads its images first, so their
' PNG files can be removed once the database delete succeeds. AdHocStatus carries the ID and
' description of each status row.
Imports BralaVex

''' <summary>
''' Holds one execution row plus the status description and reference number from related rows. Its
''' auto-properties feed MapToLinqEntity on writes and are filled by Getdata on reads.
''' </summary>
Public Class BLAdHocExecution
    Inherits BaseBusiness

    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Long
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property dbObservation() As String
    <System.Runtime.Serialization.DataMember()>
    Public Property dbStatusID() As Long
    <System.Runtime.Serialization.DataMember()>
    Public Property dbStatus() As String
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedUserId() As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedDate() As Date
    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
    <System.Runtime.Serialization.DataMember()>
    Public Property dbReferenceNumber() As String

    ''' <summary>
    ''' Runs the projection and materialises it with ToList. dbStatusID and dbStatus are read
    ''' through the PI_AdHocStatus navigation, and dbReferenceNumber through DormeVelAgendamentor,
    ''' so those values come from the related records, not the execution row.
    ''' </summary>
    Private Shared Function Getdata(qryAdhocExecution As IQueryable(Of PI_AdHocExecution)) As List(Of BLAdHocExecution)
        Return (From a In qryAdhocExecution Select New BLAdHocExecution() With _
           {.dbID = a.ID, .dbAgendamentorId_DormeVelAgendamentor = a.AgendamentorId_DormeVelAgendamentor, _
            .dbObservation = a.Observation, .dbCreatedDate = a.CreatedDate, .dbCreatedUserId = a.CreatedUserId, .dbModifiedDate = a.ModifiedDate, _
            .dbModifiedUserId = a.ModifiedUserId, .dbStatusID = a.PI_AdHocStatus.ID, .dbReferenceNumber = a.DormeVelAgendamentor.ReferenceNumber,
            .dbStatus = a.PI_AdHocStatus.Description}).ToList()
    End Function
    ''' <summary>
    ''' Stamps the created date, maps the object onto a new entity and returns whatever ID the data
    ''' layer reports for the insert.
    ''' </summary>
    Public Shared Function Insert_AdHocExecution(ByVal pAdHocExecution As BLAdHocExecution) As Long
        Dim qryAdHocExecution As New PI_AdHocExecution()
        pAdHocExecution.dbCreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        MapToLinqEntity(pAdHocExecution, qryAdHocExecution)
        ' Assigned after mapping, so the entity's StatusId always ends up equal to dbStatusID,
        ' whatever the mapping step set.
        qryAdHocExecution.StatusId = pAdHocExecution.dbStatusID
        Return DLAdHocExecution.InsertAdHocExecution(qryAdHocExecution)
    End Function

    ''' <summary>
    ''' Same steps as the insert, but it stamps the modified date and calls the data layer's update.
    ''' </summary>
    Public Shared Function Update_AdHocExecution(ByVal pAdHocExecution As BLAdHocExecution) As Long
        Dim qryAdHocExecution As New PI_AdHocExecution()
        pAdHocExecution.dbModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        MapToLinqEntity(pAdHocExecution, qryAdHocExecution)
        qryAdHocExecution.StatusId = pAdHocExecution.dbStatusID
        Return DLAdHocExecution.UpdateAdHocExecution(qryAdHocExecution)
    End Function

    ''' <summary>
    ''' Returns every execution the data layer finds for the schedule, in its order, or an empty
    ''' list when there are none.
    ''' </summary>
    Public Shared Function Get_AdHocExecutionsByScheduleId(ByVal ScheduleId As Integer) As List(Of BLAdHocExecution)
        Return Getdata(DLAdHocExecution.GetAgendamentorExecution(ScheduleId))
    End Function

    ''' <summary>
    ''' ID is passed on untyped. FirstOrDefault yields Nothing when no execution matches, so callers
    ''' must check before reading properties.
    ''' </summary>
    Public Shared Function Get_AdHocExecution(ByVal ID As Object) As BLAdHocExecution
        Return Getdata(DLAdHocExecution.GetAdHocExecution(ID)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Deletes by schedule ID, not execution ID. The result is the data layer's success flag, and
    ''' no image files are touched here.
    ''' </summary>
    Public Shared Function Delete_Agendamentor(ByVal scheduleId As Long) As Boolean
        Return DLAdHocExecution.DeleteAgendamentor(scheduleId)
    End Function

    ''' <summary>
    ''' Mirrors image deletion: images are listed before the row goes, because their IDs make up the
    ''' file names.
    ''' </summary>
    Public Shared Function Delete_AdHocExecution(ByVal iD As Long) As Boolean
        Dim objFile As New BLFile
        Dim AdHocImages As New List(Of BLAdHocExeImages)
        AdHocImages = BLAdHocExeImages.GetAllImageData(iD)
        Dim bDealeted As Boolean = DLAdHocExecution.DeleteAdHocExecution(iD)

        ' A failed delete returns False and leaves every file in place.
        If bDealeted Then
            For Each objAdHocImages As BLAdHocExeImages In AdHocImages
                ' File names follow the image naming rule "{imageID}_{executionID}.png", so image 12
                ' of run 5 is "12_5.png".
                Call objFile.DeleteFile(String.Format("{0}_{1}.png", objAdHocImages.dbID, objAdHocImages.dbID_PI_AdHocExecution), 0, BLFile.FileType.ExecutionImages)
            Next
        End If
        Return bDealeted
    End Function

    ''' <summary>
    ''' Loads all status rows and copies each ID and description into an AdHocStatus, keeping the
    ''' data layer's order.
    ''' </summary>
    Public Shared Function Get_AdHocStatus() As List(Of AdHocStatus)
        Dim StatusList As List(Of PI_AdHocStatus)
        StatusList = DLAdHocExecution.GetAdHocStatus()
        Return StatusList.Select(Function(adhoc) New AdHocStatus() With {.dbID = adhoc.ID, .dbDescription = adhoc.Description
                                                                 }).ToList()
    End Function
End Class

''' <summary>
''' Plain carrier for one status option, shaped for serialization.
''' </summary>
Public Class AdHocStatus
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            _ID = value
        End Set
    End Property
    Private _ID As Long

    <System.Runtime.Serialization.DataMember()>
    Public Property dbDescription() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property
    Private _Description As String
End Class

''' <summary>
''' View for callers that need an execution together with its images. It is assembled by the shared
''' methods below rather than loaded directly.
''' </summary>
Public Class AdHocExecution
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            _ID = value
        End Set
    End Property
    Private _ID As Long

    <System.Runtime.Serialization.DataMember()>
    Public Property dbObservation() As String
        Get
            Return _Observation
        End Get
        Set(ByVal value As String)
            _Observation = value
        End Set
    End Property
    Private _Observation As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbStatus() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property
    Private _Status As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbStatusId() As Long
        Get
            Return _StatusId
        End Get
        Set(ByVal value As Long)
            ' The value is narrowed to Short: 5 is stored as 5, but 40000 lies outside -32768 to
            ' 32767 and throws an OverflowException. The getter widens it back to Long.
            _StatusId = CShort(value)
        End Set
    End Property
    Private _StatusId As Short

    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedUserId() As Integer
        Get
            Return _CreatedUserId
        End Get
        Set(ByVal value As Integer)
            _CreatedUserId = value
        End Set
    End Property
    Private _CreatedUserId As Integer

    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal value As Date)
            _CreatedDate = value
        End Set
    End Property
    Private _CreatedDate As Date

    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _ModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ModifiedUserId = value
        End Set
    End Property
    Private _ModifiedUserId As Nullable(Of Integer)

    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _ModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ModifiedDate = value
        End Set
    End Property
    Private _ModifiedDate As Nullable(Of DateTime)

    <System.Runtime.Serialization.DataMember()>
    Public Property dbImageList() As List(Of BLAdHocExeImages)
        Get
            Return _Images
        End Get
        Set(ByVal value As List(Of BLAdHocExeImages))
            _Images = value
        End Set
    End Property
    Private _Images As List(Of BLAdHocExeImages)

    <System.Runtime.Serialization.DataMember()>
    Public Property dbReferenceNumber() As String
        Get
            Return _ReferenceNumber
        End Get
        Set(ByVal value As String)
            _ReferenceNumber = value
        End Set
    End Property
    Private _ReferenceNumber As String

    ''' <summary>
    ''' Copies every field of each execution, then issues one more image query per execution, so a
    ''' schedule with 10 executions costs 11 reads.
    ''' </summary>
    Public Shared Function getAdHocExecutionList(ByVal AgendamentorId As Long) As List(Of AdHocExecution)
        Dim BLAdHocExeList As List(Of BLAdHocExecution)
        Dim AdHocExecutionList As List(Of AdHocExecution)
        BLAdHocExeList = BLAdHocExecution.Get_AdHocExecutionsByScheduleId(AgendamentorId)
        AdHocExecutionList = BLAdHocExeList.Select(Function(adhoc) New AdHocExecution() With {.dbID = adhoc.dbID, .dbObservation = adhoc.dbObservation,
                                                              .dbStatusId = adhoc.dbStatusID, .dbStatus = adhoc.dbStatus,
                                                              .dbCreatedDate = adhoc.dbCreatedDate, .dbCreatedUserId = adhoc.dbCreatedUserId,
                                                              .dbModifiedDate = adhoc.dbModifiedDate, .dbModifiedUserId = adhoc.dbModifiedUserId, .dbReferenceNumber = adhoc.dbReferenceNumber,
                                                              .dbImageList = BLAdHocExeImages.GetAllImageData(adhoc.dbID)
                                                             }).ToList()
        Return AdHocExecutionList
    End Function

    ''' <summary>
    ''' Builds the same view for one execution. If no execution has this ID, Get_AdHocExecution
    ''' returns Nothing and the first property read below throws a NullReferenceException.
    ''' </summary>
    Public Shared Function getAdHocExecution(ByVal AdHocExecutionId As Long) As AdHocExecution
        Dim objBLAdHocExecution As New BLAdHocExecution
        Dim objAdHocExecution As New AdHocExecution
        objBLAdHocExecution = BLAdHocExecution.Get_AdHocExecution(AdHocExecutionId)
        objAdHocExecution.dbID = objBLAdHocExecution.dbID
        objAdHocExecution.dbObservation = objBLAdHocExecution.dbObservation
        objAdHocExecution.dbStatusId = objBLAdHocExecution.dbStatusID
        objAdHocExecution.dbStatus = objBLAdHocExecution.dbStatus
        objAdHocExecution.dbCreatedDate = objBLAdHocExecution.dbCreatedDate
        objAdHocExecution.dbCreatedUserId = objBLAdHocExecution.dbCreatedUserId
        objAdHocExecution.dbModifiedDate = objBLAdHocExecution.dbModifiedDate
        objAdHocExecution.dbModifiedUserId = objBLAdHocExecution.dbModifiedUserId
        objAdHocExecution.dbReferenceNumber = objBLAdHocExecution.dbReferenceNumber
        ' Images are loaded by the ID read back from the row, which equals AdHocExecutionId when a
        ' row was found.
        objAdHocExecution.dbImageList = BLAdHocExeImages.GetAllImageData(objBLAdHocExecution.dbID)
        Return objAdHocExecution
    End Function

    ''' <summary>
    ''' Returns only the IDs of the schedule's executions, without the per-execution image queries
    ''' that the list method makes.
    ''' </summary>
    Public Shared Function getAdHocExeIdList(ByVal AgendamentorId As Long) As List(Of Long)
        Try
            Dim AdhocExeIds As List(Of BLAdHocExecution)
            AdhocExeIds = BLAdHocExecution.Get_AdHocExecutionsByScheduleId(AgendamentorId)
            Return AdhocExeIds.Select(Function(a) a.dbID).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
