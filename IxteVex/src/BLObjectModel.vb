' Holds one object model record for serialization and saves it through DLObjectModel by copying
' its fields onto a PI_ObjectModel entity. It follows the same pattern as the brand class.
' SaveModel picks insert or update from the data layer's duplicate count on the description, and
' SaveModelForInternalTables picks by whether dbID is 0. Each path stamps the current local time
' and dbCreatorUserID, then returns the row id from the data layer.
Imports System.Runtime.Serialization
Imports BralaVex
Public Class BLObjectModel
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
    ''' The duplicate check and both writes go through DLObjectModel methods named for brands. The
    ''' description is the only duplicate key, so two models with different codes but the same
    ''' description count as duplicates and take the update path.
    ''' </summary>
    Public Function SaveModel(ByVal data As BLObjectModel, ByRef messageKey As String) As Int64
        Dim objPIObjectBrand As New PI_ObjectModel
        Dim objDLObjectBrand As New DLObjectModel
        Dim RowID As Int64
        Dim duplicationCount As Int32

        'check code dupplication
        duplicationCount = objDLObjectBrand.CheckDuplicationForBrand(data.dbDescription)
        If duplicationCount = 0 Then
            objPIObjectBrand.CreatedUserId = data.dbCreatorUserID
            objPIObjectBrand.CreatedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode

            RowID = objDLObjectBrand.InsertBrand(objPIObjectBrand)
        Else
            ' The update path takes the modifier from dbCreatorUserID. dbModifiedUserId and
            ' dbModifiedDate on the input are not read, and the date comes from Now().
            objPIObjectBrand.ModifiedUserId = data.dbCreatorUserID
            objPIObjectBrand.ModifiedDate = Now()
            objPIObjectBrand.Description = data.dbDescription
            objPIObjectBrand.Code = data.dbCode

            RowID = objDLObjectBrand.UpdateBrand(objPIObjectBrand)
        End If
        Return RowID
    End Function

    ''' <summary>
    ''' A dbID of 0 means insert. The ID is copied in both branches, so the update call receives the
    ''' caller's ID on the entity.
    ''' </summary>
    Public Function SaveModelForInternalTables(ByVal data As BLObjectModel, ByRef messageKey As String) As Int64
        Dim objPIObjectModel As New PI_ObjectModel
        Dim objDLObjectmodel As New DLObjectModel
        Dim RowID As Int64

        If data.dbID = 0 Then
            objPIObjectModel.ID = data.dbID
            objPIObjectModel.CreatedUserId = data.dbCreatorUserID
            objPIObjectModel.CreatedDate = Now()
            objPIObjectModel.Description = data.dbDescription
            objPIObjectModel.Code = data.dbCode
            RowID = objDLObjectmodel.InsertModelForInternalTables(objPIObjectModel)
        Else
            objPIObjectModel.ID = data.dbID
            objPIObjectModel.ModifiedUserId = data.dbCreatorUserID
            objPIObjectModel.ModifiedDate = Now()
            objPIObjectModel.Description = data.dbDescription
            objPIObjectModel.Code = data.dbCode

            RowID = objDLObjectmodel.UpdateModelForInternalTables(objPIObjectModel)
        End If
        Return RowID
    End Function
#End Region

End Class
