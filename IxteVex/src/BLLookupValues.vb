' Converts lookup-value rows (PI_LookupValue) from the DLLookupValues data layer into serializable
' BLLookupValues objects, and saves them back. Each read method takes an IQueryable from the data
' layer and projects every row into the same seven properties. The paging method filters, counts,
' sorts and slices that list in memory. SaveLookupValues first rejects duplicate descriptions. It
' then updates when dbID is above zero and inserts otherwise, and on update it keeps the creation
' stamps of the stored row. Delete passes straight through to the data layer.
Imports BralaVex
Imports System.Runtime.Serialization

Public Class BLLookupValues
    Inherits BaseBusiness

#Region "Data Members"

    ''' <summary>
    ''' Held as Long but exposed through the Integer property dbID, so reads narrow the value and
    ''' throw OverflowException above Integer.MaxValue.
    ''' </summary>
    Private _dbID As Long
    Private _dbDescription As String
    ''' <summary>
    ''' ID of the parent lookup master; values are listed, duplicate-checked and paged within one
    ''' master.
    ''' </summary>
    Private _dbID_PI_LookupMaster As Long
    ''' <summary>
    ''' These audit stamps are nullable. An insert sets only the created pair, and an update sets
    ''' the modified pair and copies the created pair.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Integer)
    Private _dbCreatedDate As Nullable(Of DateTime)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)

#End Region

#Region "Properties"

    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_LookupMaster() As Long
        Get
            Return _dbID_PI_LookupMaster
        End Get
        Set(ByVal value As Long)
            _dbID_PI_LookupMaster = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' ToList runs the master-filtered query at once; when no rows match, the result is an empty
    ''' list, not Nothing.
    ''' </summary>
    Public Shared Function GetAllLookupValues(ByVal LookupMasterId As Long) As List(Of BLLookupValues)

        Dim iqLookupValuess As IQueryable(Of PI_LookupValue)
        iqLookupValuess = DLLookupValues.GetAllLookupValuesbyLookupMasterId(LookupMasterId)
        Return (From a In iqLookupValuess
               Select New BLLookupValues With {.dbID = a.ID,
                                               .dbDescription = a.Description,
                                               .dbID_PI_LookupMaster = a.ID_PI_LookupMaster,
                                               .dbCreatedUserId = a.CreatedUserId,
                                               .dbCreatedDate = a.CreatedDate,
                                               .dbModifiedUserId = a.ModifiedUserId,
                                               .dbModifiedDate = a.ModifiedDate}).ToList()

    End Function

    ''' <summary>
    ''' FirstOrDefault gives Nothing when no row has this ID, and SaveLookupValues relies on that to
    ''' detect a row removed since it was read.
    ''' </summary>
    Public Shared Function GetLookupValuesbyId(ByVal id As Long) As BLLookupValues

        Dim iqLookupValues As IQueryable(Of PI_LookupValue)
        iqLookupValues = DLLookupValues.GetLookupValuebyId(id)
        Return (From a In iqLookupValues
               Select New BLLookupValues With {.dbID = a.ID,
                   .dbDescription = a.Description,
                   .dbID_PI_LookupMaster = a.ID_PI_LookupMaster,
                   .dbCreatedUserId = a.CreatedUserId,
                   .dbCreatedDate = a.CreatedDate,
                   .dbModifiedUserId = a.ModifiedUserId,
                   .dbModifiedDate = a.ModifiedDate}).FirstOrDefault

    End Function

    ''' <summary>
    ''' Returns whatever the data layer reports for the delete; no existence check is made here
    ''' first.
    ''' </summary>
    Public Shared Function DeleteLookupValues(ByVal pLookupValuesId As Long) As Boolean

        Return DLLookupValues.DeleteLookupValues(pLookupValuesId)

    End Function

    ''' <summary>
    ''' Returns the Long result of the data-layer update or insert. For example, dbID 0 inserts with
    ''' a new created stamp, while dbID 7 loads row 7 and then updates it.
    ''' </summary>
    Public Shared Function SaveLookupValues(ByVal pLookupValues As BLLookupValues) As Long
        Dim ObjLookupValues As PI_LookupValue = New PI_LookupValue()
        ' Runs for inserts and updates alike, with the description, master ID and the caller's
        ' dbID; a count above zero aborts before anything is written.
        If (BralaVex.DLLookupValues.CheckDuplicationForLookupValuesDescription(pLookupValues.dbDescription, pLookupValues.dbID_PI_LookupMaster, pLookupValues.dbID) > 0) Then
            ' GetDBString supplies the message text under this key, with the given English text as
            ' its default.
            Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateLookupValue", "Record already exists. Please try another value"), "GetObjectNamebyId")
        End If
        ' Stays an empty object on insert; on update it is replaced by the stored row, whose
        ' created stamps are reused below.
        Dim objold As BLLookupValues = New BLLookupValues

        If pLookupValues.dbID > 0 Then
            objold = GetLookupValuesbyId(pLookupValues.dbID)
            If objold Is Nothing Then
                Throw ExceptionContainer.PIException("Record no longer exists. Please refresh and try again", "SaveLookupValues")
            End If
        End If
        ObjLookupValues.ID = pLookupValues.dbID
        ObjLookupValues.Description = pLookupValues.dbDescription
        ObjLookupValues.ID_PI_LookupMaster = pLookupValues.dbID_PI_LookupMaster

        If pLookupValues.dbID > 0 Then
            ' Creation stamps come from the stored row, not the caller, so an update cannot change
            ' them. If no row has this ID, the save is rejected above.
            ObjLookupValues.CreatedUserId = objold.dbCreatedUserId
            ObjLookupValues.CreatedDate = objold.dbCreatedDate
            ObjLookupValues.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
            ObjLookupValues.ModifiedUserId = pLookupValues.dbModifiedUserId
            Return BralaVex.DLLookupValues.UpdateLookupValues(ObjLookupValues)
        Else
            ' No modified stamp is set on insert, so a new row's modified user and date are not
            ' assigned here.
            ObjLookupValues.CreatedUserId = pLookupValues.dbCreatedUserId
            ObjLookupValues.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
            Return BralaVex.DLLookupValues.InsertLookupValues(ObjLookupValues)
        End If
    End Function

    ''' <summary>
    ''' recordCount receives the number of rows after filtering but before paging, so a pager can
    ''' show the total.
    ''' </summary>
    Public Shared Function GetPagingLookupValues(ByVal lookupMasterId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLLookupValues)

        Dim ListjobType As List(Of BLLookupValues)
        Dim iqjobType As IQueryable(Of PI_LookupValue)

        iqjobType = DLLookupValues.GetAllLookupValuesbyLookupMasterId(lookupMasterId)

        ' An empty filter skips the Where. Otherwise the lowered description must contain
        ' filterCondition as given; for example, filter "ab" matches "Cable".
        If filterCondition <> "" Then
            iqjobType = (From a In iqjobType
                          Where (a.Description.ToLower().Contains(filterCondition))
                          Select a)
            ' The whole filtered set is read into memory here, and the sorting and paging below
            ' work on that list.
            ListjobType = GetReadOnlyData(iqjobType).ToList()
        Else
            ListjobType = GetReadOnlyData(iqjobType).ToList()
        End If


        recordCount = ListjobType.Count()

        ' An unknown sort string falls back to ascending by description.
        Select Case Sorting
            Case "dbDescription DESC"
                ListjobType = ListjobType.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                ListjobType = ListjobType.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case Else
                ListjobType = ListjobType.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select
        ' pageIndex goes straight to Skip, so it is a row offset: pageIndex 20 with pageSize 10
        ' returns the 21st to 30th rows.
        ListjobType = ListjobType.Skip(pageIndex).Take(pageSize).ToList()

        Return ListjobType
    End Function

    ''' <summary>
    ''' Returns a deferred query that runs only when enumerated, as GetPagingLookupValues does with
    ''' ToList.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqLookupValuess As IQueryable(Of PI_LookupValue)) As IQueryable(Of BLLookupValues)
        Return From a In iqLookupValuess
                Select New BLLookupValues With {.dbID = a.ID,
                    .dbDescription = a.Description,
                    .dbID_PI_LookupMaster = a.ID_PI_LookupMaster,
                    .dbCreatedUserId = a.CreatedUserId,
                    .dbCreatedDate = a.CreatedDate,
                    .dbModifiedUserId = a.ModifiedUserId,
                    .dbModifiedDate = a.ModifiedDate}

    End Function

End Class
