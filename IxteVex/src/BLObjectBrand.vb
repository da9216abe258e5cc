' Holds one object brand for serialization and saves it through DLObjectBrand by copying its
' fields onto a PI_ObjectBrand entity. SaveBrand chooses between insert and update by asking the
' data layer how many brands already share the description. SaveBrandForInternalTables chooses by
' whether dbID is 0. Both methods stamp the current local time and dbCreatorUserID, report "Added"
' or "Updated" through messageKey, and return the row id that the data layer gives back.
Imports System.Runtime.Serialization
Imports BralaVex
Public Class BLObjectBrand
    Inherits BaseBusiness
#Region " Constructor "

    Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Stored as Int64 but only ever set through this Integer property, so the CInt in the getter
    ''' cannot overflow.
    ''' </summary>
    Private _dbID As Int64
    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return CInt((_dbID))
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    Private _dbDescription As String
    <DataMember()> _
 Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Private _dbCode As String
    <DataMember()> _
 Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property

    Private _dbCreationDate As Date
    <DataMember()> _
 Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property


    Private _dbCreatorUserID As Int64
    <DataMember()> _
    Public Property dbCreatorUserID() As Integer
        Get
            Return CInt((_dbCreatorUserID))
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing round-trips as Nothing; a value is widened on set and narrowed back with CInt on
    ''' get.
    ''' </summary>
    Private _dbModifiedUserId As Int64?
    <DataMember()> _
   Public Property dbModifiedUserId() As Integer?
        Get
            Return If(_dbModifiedUserId.HasValue, CInt(_dbModifiedUserId.Value), New Integer?())
        End Get
        Set(ByVal value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Date?
    <DataMember()> _
   Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Brands are matched by description, not by code. A count of 0 inserts a new row with created
    ''' stamps, and any other count updates with modified stamps.
    ''' </summary>
    Public Function SaveBrand(ByVal data As BLObjectBrand, ByRef messageKey As String) As Int64
        Dim objPIObjectBrand As New PI_ObjectBrand
        Dim objDLObjectBrand As New DLObjectBrand
        Dim RowID As Int64
        Dim duplicationCount As Int32

        'check code dupplication
        duplicationCount = objDLObjectBrand.CheckDuplicationForBrand(data.dbDescription)
        If duplicationCount = 0 Then
            messageKey = "Added"
            objPIObjectBrand.CreatedUserId = data.dbCreatorUserID
            ' Now() gives local machine time, not UTC.
            objPIObjectBrand.CreatedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode
            RowID = objDLObjectBrand.InsertBrand(objPIObjectBrand)
        Else
            messageKey = "Updated"
            ' The modifier is taken from dbCreatorUserID; dbModifiedUserId and dbModifiedDate on
            ' the input are not read.
            objPIObjectBrand.ModifiedUserId = data.dbCreatorUserID
            objPIObjectBrand.ModifiedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode
            RowID = objDLObjectBrand.UpdateBrand(objPIObjectBrand)
        End If
        Return RowID
    End Function

    Public Function SaveBrandForInternalTables(ByVal data As BLObjectBrand, ByRef messageKey As String) As Int64
        Dim objPIObjectBrand As New PI_ObjectBrand
        Dim objDLObjectBrand As New DLObjectBrand
        Dim RowID As Int64
        objPIObjectBrand.ID = data.dbID


        ' Here the choice rests on dbID alone. A value of 0 inserts, and any other value goes to
        ' UpdateBrandForInternalTables with that ID, which was already copied onto the entity
        ' above for both paths.
        If data.dbID = 0 Then
            messageKey = "Added"
            objPIObjectBrand.CreatedUserId = data.dbCreatorUserID
            objPIObjectBrand.CreatedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode
            RowID = objDLObjectBrand.InsertBrandForInternalTables(objPIObjectBrand)
        Else
            messageKey = "Updated"
            objPIObjectBrand.ModifiedUserId = data.dbCreatorUserID
            objPIObjectBrand.ModifiedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode
            RowID = objDLObjectBrand.UpdateBrandForInternalTables(objPIObjectBrand)
        End If
        Return RowID
    End Function


#End Region

End Class
