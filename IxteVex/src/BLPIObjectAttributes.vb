' Holds the brand and model attributes of one establishment record as a serializable business
' object, and offers shared helpers for the brand and model lookup tables. The instance methods
' map between this object and PI_ObjectAttribute rows through DLObjectAttributes.
' SaveOrUpdateObjectAttributes inserts or updates depending on whether a row already exists for
' the establishment id. The dispatcher methods take an attributeType integer, compare it with
' ObjectAttributesType (1 or 2), and forward to a brand or a model path. An unknown type yields 0
' or Nothing rather than an error. Paging loads the filtered lookup rows into memory, counts them,
' sorts them by description and then slices out a page.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization
Imports BralaVex
Imports IxteVex.BLCommon.BLValidations
Imports System.Linq
Imports System.Linq.Expressions
Public Class BLPIObjectAttributes
    Inherits BaseBusiness
    ''' <summary>
    ''' Ids and user ids are stored as Long, nullable where a record may lack them. Several of the
    ''' properties below expose these fields as Integer, so the value is narrowed whenever it is
    ''' read back.
    ''' </summary>
    Private _dbID As Long, _dbID_PI_Establishment As Long?, _dbID_PI_ObjectBrand As Long?, _dbID_PI_ObjectModel As Long?, _dbCreationDate As DateTime?, _dbCreatorUserID As Long?, _dbModifiedUserId As Long?, _dbModifiedDate As DateTime?, _dbDescription As String
    ''' <summary>
    ''' dbBrandOrObjectId and dbDescription together carry one brand or model lookup row as returned
    ''' by the shared query helpers; that row's id goes into dbBrandOrObjectId.
    ''' </summary>
    Private _dbBrandOrObjectId As Long, _dbBrandId As Long, _dbModelId As Long

    ''' <summary>
    ''' Exposes the Long row id as Integer; GetObjectAttributesValues fills it from the stored row's
    ''' ID.
    ''' </summary>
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
    Public Property dbID_PI_Establishment() As Long?
        Get
            Return _dbID_PI_Establishment
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_Establishment = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_ObjectBrand() As Long?
        Get
            Return _dbID_PI_ObjectBrand
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_ObjectBrand = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_ObjectModel() As Long?
        Get
            Return _dbID_PI_ObjectModel
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_ObjectModel = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate() As DateTime?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime?)
            _dbCreationDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserID() As Integer?
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedUserId() As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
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
    Public Property dbBrandId() As Integer
        Get
            Return _dbBrandId
        End Get
        Set(ByVal value As Integer)
            _dbBrandId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModelId() As Integer
        Get
            Return _dbModelId
        End Get
        Set(ByVal value As Integer)
            _dbModelId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbBrandOrObjectId() As Integer
        Get
            Return _dbBrandOrObjectId
        End Get
        Set(ByVal value As Integer)
            _dbBrandOrObjectId = value
        End Set
    End Property

    ''' <summary>
    ''' Saves the object attributes
    ''' </summary>
    ''' <param name="objAttributes">Object of Business layer containing new ovalue</param>
    ''' <param name="messageKey">Message parameter</param>
    ''' <returns>save message </returns>
    Public Function SaveOrUpdateObjectAttributes(ByVal userID As Int32, ByVal objAttributes As BLPIObjectAttributes, ByRef messageKey As String) As Long
        ' Any exception here is passed on to the caller.
        Try
            Dim objDLObjAttributes As New DLObjectAttributes
            Dim objObjectAttributes As New PI_ObjectAttribute
            ' Only a non-null argument reaches the data layer. The existence check below is keyed
            ' by the establishment id, and the first matching row, if there is one, sends the call
            ' to the update branch.
            If Not IsNothing(objAttributes) Then

                ' dbID_PI_Establishment.Value throws when the establishment id is Nothing. The
                ' catch below then passes that on to the caller.
                If IsNothing(objDLObjAttributes.GetObjectAttributesByObjectID(objAttributes.dbID_PI_Establishment.Value).FirstOrDefault()) Then

                    ' On the insert path only the creation stamps and the three foreign keys are
                    ' set; the modification fields are left unset here. The result is whatever
                    ' InsertObjectAttributes returns, taken as Long.
                    messageKey = "Added"
                    objObjectAttributes.CreatedDate = Now
                    objObjectAttributes.CreatedUserId = userID
                    objObjectAttributes.ID_PI_Establishment = objAttributes.dbID_PI_Establishment
                    objObjectAttributes.ID_PI_ObjectBrand = objAttributes.dbID_PI_ObjectBrand
                    objObjectAttributes.ID_PI_ObjectModel = objAttributes.dbID_PI_ObjectModel
                    Return objDLObjAttributes.InsertObjectAttributes(objObjectAttributes)

                Else

                    ' On the update path a fresh entity is built rather than loaded, carrying the
                    ' three foreign keys and the modification stamps only. messageKey is written
                    ' before the data call, so the caller already sees "Updated" if that call
                    ' throws.
                    messageKey = "Updated"
                    objObjectAttributes.ID_PI_Establishment = objAttributes.dbID_PI_Establishment
                    objObjectAttributes.ID_PI_ObjectBrand = objAttributes.dbID_PI_ObjectBrand
                    objObjectAttributes.ID_PI_ObjectModel = objAttributes.dbID_PI_ObjectModel
                    objObjectAttributes.ModifiedDate = Now
                    objObjectAttributes.ModifiedUserId = userID
                    Return objDLObjAttributes.UpdateObjectAttributes(objObjectAttributes)

                End If

            Else
                messageKey = "Invalid Object ID"
                ' False converts to 0 in the Long result.
                Return False
            End If
        Catch ex As Exception
            ' Throw without an argument rethrows the caught exception with its original stack
            ' trace.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Return the Object Attributes on the basis of object Id.
    ''' </summary>
    ''' <param name="ObjectID">Object Id</param>
    ''' <returns>Object Attribute Business object</returns>
    Public Function GetObjectAttributesValues(ByVal ObjectID As Int64) As BLPIObjectAttributes
        Dim objObjectAttributes As New PI_ObjectAttribute
        Dim objBlPIObjectAttribute As New BLPIObjectAttributes
        Dim objDLObjectAttributes As New DLObjectAttributes
        ' The query is evaluated twice. FirstOrDefault here only tests whether a row exists, and
        ' the projection below takes the first row again. If several rows share the id, the first
        ' in query order is the one returned.
        Dim odb As IQueryable(Of PI_ObjectAttribute) = objDLObjectAttributes.GetObjectAttributesByObjectID(ObjectID)
        If Not IsNothing(odb.FirstOrDefault) Then
            ' Both dates are reported as the stored creation and modification dates.
            objBlPIObjectAttribute = (From a In odb Select New BLPIObjectAttributes() With {.dbID = a.ID, .dbID_PI_Establishment = a.ID_PI_Establishment, .dbID_PI_ObjectBrand = a.ID_PI_ObjectBrand, .dbID_PI_ObjectModel = a.ID_PI_ObjectModel, .dbCreatorUserID = a.CreatedUserId, .dbCreationDate = a.CreatedDate, .dbModifiedUserId = a.ModifiedUserId, .dbModifiedDate = a.ModifiedDate}).FirstOrDefault
        Else
            ' When no row exists, the result is a blank object with ids at 0 or Nothing and both
            ' dates set to the current time, so the caller gets an object rather than Nothing in
            ' this case.
            objBlPIObjectAttribute = New BLPIObjectAttributes() With {.dbModifiedDate = Now, .dbCreationDate = Now}
        End If
        Return objBlPIObjectAttribute
    End Function

    'for brand and model
    Public Function SaveObjectAttributesInternalTables(ByVal UserId As System.Int32, ByVal Code As String, ByVal Description As String, ByVal attributeType As Integer, ByRef messageKey As String) As Integer
        Try
            ' attributeType is compared with the enum values 1 and 2. For any other value nothing
            ' is saved, messageKey keeps the value passed in, and 0 is returned.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Dim objBrand As New BLObjectBrand()
                    objBrand.dbCode = Code
                    objBrand.dbDescription = Description
                    objBrand.dbCreatorUserID = UserId
                    ' Only the code, description and creator are set here. The Integer result and
                    ' messageKey are whatever SaveBrand produces.
                    Return objBrand.SaveBrand(objBrand, messageKey)
                Case ObjectAttributesType.MODEL
                    Dim objmodel As New BLObjectModel()
                    objmodel.dbCode = Code
                    objmodel.dbDescription = Description
                    objmodel.dbCreatorUserID = UserId
                    Return objmodel.SaveModel(objmodel, messageKey)
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            ' Throw ex rethrows the same exception object, but its stack trace then starts at this
            ' method.
            Throw ex
        End Try
    End Function

    'for brand and model
    Public Function SaveBrandOrModelInternalTables(ByVal UserId As System.Int32, ByVal Code As String, ByVal Description As String, ByVal attributeType As Integer, ByVal id As Integer, ByRef messageKey As String) As Integer
        Try
            ' Unlike SaveObjectAttributesInternalTables, this method sets the target id before
            ' saving and calls the ForInternalTables save methods. Any other attributeType returns
            ' 0 without touching messageKey.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Dim objBrand As New BLObjectBrand()
                    objBrand.dbID = id
                    objBrand.dbCode = Code
                    objBrand.dbDescription = Description
                    objBrand.dbCreatorUserID = UserId
                    Return objBrand.SaveBrandForInternalTables(objBrand, messageKey)
                Case ObjectAttributesType.MODEL
                    Dim objmodel As New BLObjectModel()
                    objmodel.dbID = id
                    objmodel.dbCode = Code
                    objmodel.dbDescription = Description
                    objmodel.dbCreatorUserID = UserId
                    Return objmodel.SaveModelForInternalTables(objmodel, messageKey)
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Get brand or model on the basis of brand or model id
    Public Function GetBrandOrModel(ByVal attributeType As Integer, ByVal brandOrModelId As Long) As BLPIObjectAttributes
        Try
            ' Returns Nothing both for an unknown attributeType and, through FirstOrDefault, when
            ' no brand or model has the given id.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Return GetAttributeTypeBrand(brandOrModelId)
                Case ObjectAttributesType.MODEL
                    Return GetAttributeTypeModel(brandOrModelId)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'to get brand details
    Public Shared Function GetAttributeTypeBrand(ByVal brandId As Long) As BLPIObjectAttributes
        ' The projection fills only dbBrandOrObjectId (from the row id) and dbDescription; every
        ' other property keeps its default.
        Return (From a In DLObjectAttributes.GetAttributeTypeBrand(brandId) Select New BLPIObjectAttributes() With {.dbBrandOrObjectId = a.ID, .dbDescription = a.Description}).FirstOrDefault
    End Function

    'to get Model details
    Public Shared Function GetAttributeTypeModel(ByVal modelId As Long) As BLPIObjectAttributes
        ' Same projection as for brands: only the id and the description are filled, and Nothing
        ' is returned when the model id has no row.
        Return (From a In DLObjectAttributes.GetAttributeTypeModel(modelId) Select New BLPIObjectAttributes() With {.dbBrandOrObjectId = a.ID, .dbDescription = a.Description}).FirstOrDefault
    End Function

    'Delete Brand/model
    Public Function DeleteBrandOrModel(ByVal attributeType As Integer, ByVal brandOrModelId As Long) As Long
        Try
            ' A result of 0 covers both an unknown attributeType and a delete blocked by
            ' dependencies, so the result alone cannot tell these cases apart.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Return DeleteAttributeTypeBrand(brandOrModelId)
                Case ObjectAttributesType.MODEL
                    Return DeleteAttributeTypeModel(brandOrModelId)
                Case Else
                    Return 0
            End Select
        Catch ex As WebFaultException
            Throw ex
        Catch exp As Exception
            Throw exp
        End Try
    End Function

    'Delete brand 
    Public Shared Function DeleteAttributeTypeBrand(ByVal brandId As Long) As Long
        Try
            ' Deletion happens only when checkDependencyForBrand returns 0. Any nonzero result
            ' returns 0 without deleting; otherwise DeleteBrand's result is converted to Long.
            If DLObjectAttributes.checkDependencyForBrand(brandId) = 0 Then
                Return CType(DLObjectAttributes.DeleteBrand(brandId), Long)
            Else
                Return 0
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Delete Model
    Public Shared Function DeleteAttributeTypeModel(ByVal modelId As Long) As Long
        Try
            ' Same rule as for brands: any nonzero dependency result blocks the delete and yields
            ' 0.
            If DLObjectAttributes.checkDependencyForModel(modelId) = 0 Then
                Return CType(DLObjectAttributes.DeleteModel(modelId), Long)
            Else
                Return 0
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The numeric values are part of the contract. Callers pass 1 for brand and 2 for model as
    ''' plain integers, and the Select Case statements compare those integers against these members.
    ''' </summary>
    Public Enum ObjectAttributesType
        BRAND = 1
        MODEL = 2
    End Enum

    'get paging data for attributeType
    Public Shared Function GetPagingAttributeType(ByVal attributeType As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLPIObjectAttributes)
        Try
            ' For an unknown attributeType the method returns Nothing and recordCount is left
            ' unchanged.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Return GetPagingAttributeTypeForBrand(pageIndex, pageSize, recordCount, Description, Sorting)
                Case ObjectAttributesType.MODEL
                    Return GetPagingAttributeTypeForModel(pageIndex, pageSize, recordCount, Description, Sorting)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'get paging data for brand
    Public Shared Function GetPagingAttributeTypeForBrand(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLPIObjectAttributes)
        Dim lstPagingAttributeTypesForBrand As List(Of BLPIObjectAttributes)
        ' All brand rows are queried. The optional description filter is composed onto this query
        ' before ToList brings the rows into memory.
        Dim iqAttributeTypesForBrand = DLObjectAttributes.GetAllAttributeTypeForBrand()
        If Not Description = String.Empty Then
            ' Stored descriptions are lowercased before the Contains test, while Description is
            ' used as passed. For example, "ace" matches "Acer", but "Ace" matches nothing.
            iqAttributeTypesForBrand = (From a In iqAttributeTypesForBrand Where a.Description.ToLower.Contains(Description) Select a)
            lstPagingAttributeTypesForBrand = GetReadOnlyDataForBrand(iqAttributeTypesForBrand).ToList
        Else
            lstPagingAttributeTypesForBrand = GetReadOnlyDataForBrand(iqAttributeTypesForBrand).ToList
        End If
        ' recordCount is the number of filtered rows before paging. For example, 45 matches with
        ' pageSize 10 set it to 45, while at most 10 rows are returned.
        recordCount = lstPagingAttributeTypesForBrand.Count
        ' Any other Sorting value falls back to ascending.
        Select Case Sorting
            Case "dbDescription DESC"
                lstPagingAttributeTypesForBrand = (From a In lstPagingAttributeTypesForBrand Select a Order By a.dbDescription Descending).ToList()
            Case "dbDescription ASC"
                lstPagingAttributeTypesForBrand = (From a In lstPagingAttributeTypesForBrand Select a Order By a.dbDescription).ToList()
            Case Else
                lstPagingAttributeTypesForBrand = (From a In lstPagingAttributeTypesForBrand Select a Order By a.dbDescription).ToList()
        End Select
        ' pageIndex counts rows to skip, not pages. For example, pageIndex 20 with pageSize 10
        ' returns items 21 to 30 of the sorted list, and a pageIndex at or beyond the count
        ' returns an empty list.
        lstPagingAttributeTypesForBrand = lstPagingAttributeTypesForBrand.Skip(pageIndex).Take(pageSize).ToList
        Return lstPagingAttributeTypesForBrand
    End Function

    'get paging data for Model
    Public Shared Function GetPagingAttributeTypeForModel(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLPIObjectAttributes)
        Dim lstPagingAttributeTypesForModel As List(Of BLPIObjectAttributes)
        ' Follows the same flow as the brand paging: query, optional filter, materialize, count,
        ' sort, then skip pageIndex rows and take pageSize.
        Dim iqAttributeTypesForModel = DLObjectAttributes.GetAllAttributeTypeForModel()
        If Not Description = String.Empty Then
            ' The same case rule applies here: only the stored description is lowercased before
            ' Contains.
            iqAttributeTypesForModel = (From a In iqAttributeTypesForModel Where a.Description.ToLower.Contains(Description) Select a)
            lstPagingAttributeTypesForModel = GetReadOnlyDataForModel(iqAttributeTypesForModel).ToList
        Else
            lstPagingAttributeTypesForModel = GetReadOnlyDataForModel(iqAttributeTypesForModel).ToList
        End If
        recordCount = lstPagingAttributeTypesForModel.Count
        ' Only the exact strings "dbDescription DESC" and "dbDescription ASC" are recognized.
        ' Anything else, Nothing included, sorts ascending.
        Select Case Sorting
            Case "dbDescription DESC"
                lstPagingAttributeTypesForModel = (From a In lstPagingAttributeTypesForModel Select a Order By a.dbDescription Descending).ToList()
            Case "dbDescription ASC"
                lstPagingAttributeTypesForModel = (From a In lstPagingAttributeTypesForModel Select a Order By a.dbDescription).ToList()
            Case Else
                lstPagingAttributeTypesForModel = (From a In lstPagingAttributeTypesForModel Select a Order By a.dbDescription).ToList()
        End Select
        lstPagingAttributeTypesForModel = lstPagingAttributeTypesForModel.Skip(pageIndex).Take(pageSize).ToList
        Return lstPagingAttributeTypesForModel
    End Function

    'Select data for brand
    Private Shared Function GetReadOnlyDataForBrand(ByVal iqAttributeTypesForBrand As IQueryable(Of PI_ObjectBrand)) As IQueryable(Of BLPIObjectAttributes)
        ' The projection stays IQueryable so the filter runs in the query, not in memory.
        Return (From a In iqAttributeTypesForBrand Select New BLPIObjectAttributes() With {.dbBrandOrObjectId = a.ID, .dbDescription = a.Description})
    End Function

    'Select data for Model
    Private Shared Function GetReadOnlyDataForModel(ByVal iqAttributeTypesForModel As IQueryable(Of PI_ObjectModel)) As IQueryable(Of BLPIObjectAttributes)
        ' Like the brand projection, this fills only the id and the description, and it stays a
        ' query until the caller materializes it.
        Return (From a In iqAttributeTypesForModel Select New BLPIObjectAttributes() With {.dbBrandOrObjectId = a.ID, .dbDescription = a.Description})
    End Function

    'to check duplication for brand and model
    Public Shared Function CheckDuplicationForBrandOrModel(ByVal attributeType As Integer, ByVal id As Long, ByVal description As String) As Integer
        Try
            ' There is no Case Else, so an unknown attributeType reaches the end of the function
            ' and returns the Integer default, 0. The Long id is narrowed to Integer when it is
            ' passed on.
            Select Case attributeType
                Case ObjectAttributesType.BRAND
                    Return CheckDuplicationForBrand(description, id)
                Case ObjectAttributesType.MODEL
                    Return CheckDuplicationForModel(description, id)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'to check duplication for brand
    Public Shared Function CheckDuplicationForBrand(ByVal description As String, ByVal id As Integer) As Integer
        ' Passes the description and id to the data layer and returns its Integer result
        ' unchanged; callers compare that result to decide whether the description is taken.
        Return DLObjectAttributes.CheckDuplicationForBrand(description, id)
    End Function

    'to check duplication for model
    Public Shared Function CheckDuplicationForModel(ByVal description As String, ByVal id As Integer) As Integer
        ' Model counterpart of CheckDuplicationForBrand, with the same argument order and the
        ' result passed through as is.
        Return DLObjectAttributes.CheckDuplicationForModel(description, id)
    End Function
End Class
