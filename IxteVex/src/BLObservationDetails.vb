' Holds one observation detail row (a list item under a master observation) as a serializable data
' contract, plus the operations that read, page, filter, insert, update, delete and
' duplicate-check such rows. The read methods get PI_TblObservationDetail queries from
' DLObservationDetails and copy every column onto this class's properties. GetData is the shared
' projection used for paging, while the Shared readers repeat the same projection and materialize
' it at once. Inserts and updates copy the passed object into a new entity with MapToLinqEntity,
' hand it to the data layer and return that layer's Long result. The duplicate check queries a
' BrareVio context directly instead of going through the data layer.
Imports System.ServiceModel
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
<DataContract()> _
Public Class BLObservationDetails
    Inherits BaseBusiness

    ''' <summary>
    ''' Unset numeric and date fields start at their type's MaxValue, so a new object serializes
    ''' MaxValue rather than Nothing or zero.
    ''' </summary>
    Private _dbID As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field is a plain Integer, so the property's getter never returns Nothing even
    ''' though its type is nullable.
    ''' </summary>
    Private _dbObserId_PI_TblMastObservation As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbObserId_PI_TblMastObservation() As System.Nullable(Of Integer)
        Get
            Return _dbObserId_PI_TblMastObservation
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Callers must assign a value here: reading value.Value on Nothing raises
            ' InvalidOperationException.
            _dbObserId_PI_TblMastObservation = value.Value
        End Set
    End Property

    Private _dbListItem As String
    <DataMember()> _
    Public Property dbListItem() As String
        Get
            Return _dbListItem
        End Get
        Set(ByVal value As String)
            _dbListItem = value
        End Set
    End Property

    ''' <summary>
    ''' Although this field and the ones below are nullable, they start at MaxValue, so Nothing
    ''' appears only when it is assigned, for example from a null database column.
    ''' </summary>
    Private _dbCreatorUserId As System.Nullable(Of Integer) = Integer.MaxValue
    <DataMember()> _
    Public Property dbCreatorUserID() As System.Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property

    Private _dbCreationDate As System.Nullable(Of Date) = Date.MaxValue
    <DataMember()> _
    Public Property dbCreationDate() As System.Nullable(Of Date)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            _dbCreationDate = value
        End Set
    End Property

    Private _dbModifierUserId As System.Nullable(Of Integer) = Integer.MaxValue
    <DataMember()> _
    Public Property dbModifierUserID() As System.Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property

    Private _dbModifiedDate As System.Nullable(Of Date) = Date.MaxValue
    <DataMember()> _
    Public Property dbModifiedDate() As System.Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property


    ''' <summary>
    ''' Returns one page of details for an observation and sets recordCount to the total number of
    ''' matching rows before paging. When filterContition is not empty, it is a
    ''' System.Linq.Dynamic.Core expression evaluated against this class's properties, so it must
    ''' use the db-prefixed names.
    ''' </summary>
    Public Function GetObservationDetailsPagingData(ByVal intObservationId As Long, _
                                                     ByVal pageIndex As Integer, _
                                                     ByVal pageSize As Integer, _
                                                     ByRef recordCount As Integer, _
                                                     ByVal filterContition As String) As List(Of BLObservationDetails)

        Dim objDLObservationdetails As New DLObservationDetails
        Dim list As List(Of BLObservationDetails)

        'Turn the page index into the number of rows to skip
        pageIndex = pageIndex * pageSize

        'Check the filter condition is empty or not
        If filterContition = String.Empty Then
            ' The count and the page each call the data layer separately, so recordCount is the
            ' unpaged total while list holds at most pageSize rows.
            recordCount = objDLObservationdetails.GetAllObservationDetails(intObservationId).Count
            ' Page indexes are zero-based: with page 2 and size 10, pageIndex becomes 20, so rows
            ' 21 to 30 are returned.
            list = GetData(objDLObservationdetails.GetAllObservationDetails(intObservationId).Skip(pageIndex).Take(pageSize)).ToList()
            Return list
        Else
            ' The dynamic Where runs only after GetData has projected the rows, which is why the
            ' filter sees property names such as dbListItem rather than entity column names.
            recordCount = GetData(objDLObservationdetails.GetAllObservationDetails(intObservationId)).Where(filterContition).Count
            list = GetData(objDLObservationdetails.GetAllObservationDetails(intObservationId)).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
            Return list
        End If
    End Function

    ''' <summary>
    ''' Unlike GetData, this materializes the projection with ToList, so the caller gets a finished
    ''' list instead of a query that can still be composed.
    ''' </summary>
    Public Shared Function GetObservationDetails(ByVal ObservationDtlsId As Long) As List(Of BLObservationDetails)
        Dim objDLObservationdetails As New DLObservationDetails
        Dim iq = objDLObservationdetails.GetObservationDetails(ObservationDtlsId)

        Return (From a In iq
                        Select New BLObservationDetails() With _
                        {
                            .dbID = a.ID, _
                            .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation, _
                            .dbListItem = a.ListItem, _
                            .dbCreatorUserID = a.CreatorUserID, _
                            .dbCreationDate = a.CreationDate, _
                            .dbModifierUserID = a.ModifierUserID, _
                            .dbModifiedDate = a.ModifiedDate
                        }).ToList()
    End Function

    ''' <summary>
    ''' Leaves the projection unmaterialized so that the callers' Where, Skip and Take are composed
    ''' onto the query before ToList runs.
    ''' </summary>
    Private Function GetData(ByVal iqObservationDetails As IQueryable(Of PI_TblObservationDetail)) As IQueryable(Of BLObservationDetails)
        Return (From a In iqObservationDetails
                Select New BLObservationDetails() With
                        {
                            .dbID = a.ID, _
                            .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation, _
                            .dbListItem = a.ListItem, _
                            .dbCreatorUserID = a.CreatorUserID, _
                            .dbCreationDate = a.CreationDate, _
                            .dbModifierUserID = a.ModifierUserID, _
                            .dbModifiedDate = a.ModifiedDate
                        })

    End Function

    Public Function InsertObservationDetails(ByVal pObservationDetails As BLObservationDetails) As Long
        Dim itmObservationDetail As New PI_TblObservationDetail
        Dim _DLObservation As New DLObservation
        Dim _DLObservationDetails As New DLObservationDetails

        ' The entity is always new, so which row the update affects depends on the ID copied
        ' across from dbID.
        MapToLinqEntity(pObservationDetails, itmObservationDetail)

        Return _DLObservationDetails.InsertObservationDetails(itmObservationDetail)
    End Function
    Public Function UpdateObservationDetails(ByVal pObservationDetails As BLObservationDetails) As Long
        Dim itmObservationDetail As New PI_TblObservationDetail
        Dim _DLObservationDetails As New DLObservationDetails
        Dim _DLObservation As New DLObservation

        MapToLinqEntity(pObservationDetails, itmObservationDetail)

        Return _DLObservationDetails.UpdateFormulaConfigDetails(itmObservationDetail)
    End Function

    Public Function DeleteObservationDetails(ByVal ObservationDetailsId As Long, ByVal ObservationId As Long) As Long
        Dim _DLObservationDetails As New DLObservationDetails
        Dim _DLObservation As New DLObservation
        ' The delete runs against a new BrareVio created for this call.
        Dim objChDc As New BrareVio

        Return _DLObservationDetails.DeleteObservationDetails(ObservationDetailsId, objChDc, ObservationId)
    End Function
    ' to get all observation details by observation id
    Public Shared Function GetAllObservationDetails(ByVal ObservationId As Long) As List(Of BLObservationDetails)
        Dim objDLObservationDetails As New DLObservationDetails
        Dim iq = objDLObservationDetails.GetAllObservationDetailsByid(ObservationId)

        Return (From a In iq
                Select New BLObservationDetails() With _
                {
                    .dbID = a.ID, _
                    .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation, _
                    .dbListItem = a.ListItem, _
                    .dbCreatorUserID = a.CreatorUserID, _
                    .dbCreationDate = a.CreationDate, _
                    .dbModifierUserID = a.ModifierUserID, _
                    .dbModifiedDate = a.ModifiedDate
                }).ToList()


    End Function
    'to check whether the observation is already present or not
    Public Shared Function CheckDuplicateObservations(ByVal StrValue As String, _
                                                      ByVal CurrenID As Integer, _
                                                      ByVal MastObservationId As Integer) As Boolean

        Dim blnFlag As Boolean = False
        Dim intCount As Integer = 0
        Dim DCContext As New BrareVio
        ' A CurrenID of 0 means the item is new, so every row with the same text under the same
        ' master observation counts as a duplicate.
        If CurrenID = 0 Then

            intCount = (From obs In DCContext.PI_TblObservationDetails
                     Where obs.ListItem = StrValue AndAlso obs.ObserId_PI_TblMastObservation = MastObservationId
                     Select obs).Count
        Else
            ' When editing, the row's own ID is excluded, so saving an item without changing its
            ' text is not flagged. Example: row 5 under master 3 holds "A". Editing row 5 with "A"
            ' counts 0 and returns False, while adding "A" with CurrenID 0 counts 1 and returns
            ' True.
            intCount = (From obs In DCContext.PI_TblObservationDetails
                    Where obs.ID <> CurrenID AndAlso obs.ListItem = StrValue AndAlso obs.ObserId_PI_TblMastObservation = MastObservationId
                    Select obs).Count
        End If

        ' Any count above zero means at least one matching row exists, and the method then returns
        ' True.
        If intCount = 0 Then
            blnFlag = False
        Else
            blnFlag = True
        End If

        Return blnFlag
    End Function


End Class
