Imports LORLARIA.Business
Imports BralaVex
Imports System.Linq.Dynamic.Core

''' <summary>
''' Business object for titles that exposes the serializable db* properties and delegates reads,
''' saves and deletes to DLTitle. It also projects DLTitle rows into new BLTitle instances.
''' </summary>
Public Class BLTitle
    Inherits BaseBusiness
    ''' <summary>
    ''' The backing field is Long but dbID is Integer, so the getter converts with CInt. CInt raises
    ''' OverflowException for any stored value outside the Integer range.
    ''' </summary>
    Private _dbID As Long
    Private _dbDescription As String
    Private _dbCreatedUserId As Integer
    Private _dbCreatedDate As Date
    ''' <summary>
    ''' The modified user id and date are Nullable and stay Nothing until a caller sets them,
    ''' typically before an update.
    ''' </summary>
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of Date)
    Private _dbTitleType As String

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Integer
        Get
            Return CInt(_dbID)
        End Get
        Set(value As Integer)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatedUserId() As Integer
        Get
            Return _dbCreatedUserId
        End Get
        Set(value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatedDate() As Date
        Get
            Return _dbCreatedDate
        End Get
        Set(value As Date)
            _dbCreatedDate = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbTitleType() As String
        Get
            Return _dbTitleType
        End Get
        Set(value As String)
            _dbTitleType = value
        End Set
    End Property

    ''' <summary>
    ''' Every title from DLTitle is projected into a BLTitle carrying only ID, Description and
    ''' TitleType. The created and modified properties keep their default values.
    ''' </summary>
    Public Function GetAllTitle() As List(Of BLTitle)
        Dim dlTitle As New DLTitle
        Dim lstTitle As List(Of BLTitle) = (From a In dlTitle.GetAllTitle
                                           Select New BLTitle With {.dbID = a.ID, .dbDescription = a.Description, .dbTitleType = CStr(a.TitleType)}).ToList
        Return lstTitle
    End Function

    ''' <summary>
    ''' Runs the already paged query and materializes the same three-field projection that
    ''' GetAllTitle uses.
    ''' </summary>
    Private Function Getdata(ByVal p_IqryTitle As IQueryable(Of PI_Title)) As List(Of BLTitle)
        Dim iqTitle = p_IqryTitle
        Dim lstTitle As List(Of BLTitle) = (From a In iqTitle
                                           Select New BLTitle With {.dbDescription = a.Description, .dbTitleType = CStr(a.TitleType), .dbID = a.ID}).ToList
        Return lstTitle
    End Function

    ''' <summary>
    ''' messageKey is an output that reports the outcome: Duplication, Added or Updated. The return
    ''' value is 0 on a duplicate, otherwise whatever InsertTitle or UpdateTitle returns.
    ''' </summary>
    Public Function SaveTitle(ByVal entity As BLTitle, ByRef messageKey As String) As Long
        Dim slReturnValue As Long
        Dim dlTitle As New DLTitle
        Dim piTitle As New PI_Title

        ' The current dbID is passed along with the description so the duplicate check can tell
        ' the record being edited apart from other titles.
        If dlTitle.CheckDuplicateTitle(entity.dbDescription, entity.dbID) Then
            messageKey = "Duplication"
            Return 0
        Else
            Dim blNotification As New BLNotifications
            ' The notification is pushed before the write, for both inserts and updates, using the
            ' creator id even when updating.
            blNotification.PushNotificationInternalTables(entity.dbCreatedUserId, "ITTi")
            ' The audit fields below are assigned after this mapping, so they keep the values set
            ' here.
            IxteVex.BLTitle.MapToLinqEntity(entity, piTitle)

            ' An id of 0 selects insert. For example, dbID 0 gives Added with CreatedDate = Now,
            ' while dbID 5 gives Updated with ModifiedDate = Now.
            If entity.dbID = 0 Then
                messageKey = "Added"
                piTitle.CreatedUserId = entity.dbCreatedUserId
                piTitle.CreatedDate = Now
                slReturnValue = dlTitle.InsertTitle(piTitle)
            Else
                messageKey = "Updated"
                piTitle.ModifiedUserId = entity.dbModifiedUserId
                piTitle.ModifiedDate = Now
                slReturnValue = dlTitle.UpdateTitle(piTitle)
            End If
        End If
        Return slReturnValue
    End Function
    ''' <summary>
    ''' Returns Nothing through FirstOrDefault when no title matches the id.
    ''' </summary>
    Public Function GetTitle(p_TitleId As Long) As BLTitle
        Dim iqTitle = New DLTitle().GetTitle(p_TitleId)
        Dim objTitle As BLTitle = (From a In iqTitle
                                  Select New BLTitle With {.dbID = a.ID, .dbDescription = a.Description, .dbTitleType = (a.TitleType)}).FirstOrDefault
        Return objTitle
    End Function

    Public Function DeleteTitle(p_TitleId As Long) As Long
        Dim dlTitle As New DLTitle
        Return dlTitle.DeleteTitle(p_TitleId)
    End Function
    ''' <summary>
    ''' pageIndex is zero-based and recordCount returns the total number of matching rows before
    ''' paging. filterContition is a System.Linq.Dynamic.Core expression evaluated against BLTitle,
    ''' so it must use the dbID, dbDescription and dbTitleType names.
    ''' </summary>
    Public Function GetTitlePagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLTitle)
        Dim dlTitle As New DLTitle
        Dim iTitle As List(Of BLTitle)

        ' Turns the page number into a row offset. For example, pageIndex 2 with pageSize 10 skips
        ' 20 rows and takes the next 10.
        pageIndex = pageIndex * pageSize

        ' In VB a Nothing string compares equal to String.Empty, so a missing filter also takes
        ' this unfiltered branch.
        If filterContition = String.Empty Then
            recordCount = dlTitle.GetAllTitle().Count
            iTitle = Getdata(dlTitle.GetAllTitle().Skip(pageIndex).Take(pageSize)).ToList
        Else
            ' Filtering happens after projection, so the count and the page come from the same
            ' filtered query.
            recordCount = GetReadOnlyData(dlTitle.GetAllTitle()).Where(filterContition).Count
            iTitle = GetReadOnlyData(dlTitle.GetAllTitle()).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList
        End If

        Return iTitle

    End Function

    ''' <summary>
    ''' The result stays IQueryable, so Where, Skip and Take compose onto it before it is executed.
    ''' </summary>
    Private Function GetReadOnlyData(iqTitle As IQueryable(Of PI_Title)) As IQueryable(Of BLTitle)
        Dim data = From a In iqTitle
                   Select New BLTitle With {.dbID = a.ID, .dbDescription = a.Description, .dbTitleType = (a.TitleType)}
        Return data
    End Function

End Class
