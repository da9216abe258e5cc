' Business layer for result descriptions that belong to a service type. It maps between this
' serializable object, whose properties carry DataMember attributes, and the PI_ResultDescription
' entity, and hands storage to a DLPIResultDescription instance. Insert and update both refuse a
' second row with the same service type and result type before writing, and update keeps the
' stored creator and creation date. Read methods project entities back into this class and turn
' the one-letter result type into a localized label through getResultName. The list method counts,
' sorts by description and pages in memory.
Imports System.Linq
Imports System.Web
Imports System.Web.HttpContext
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports System.Data
Imports BralaVex
Imports System.Collections.Generic
Imports System.Runtime.Serialization

''' <summary>
''' Each instance is both the data carrier sent in and out of the service and the gateway to the
''' data layer. The insert and update methods read the instance passed as a parameter, not their own
''' properties.
''' </summary>
Public Class BLPIResultDescription : Inherits BaseBusiness

#Region " Properties "


    ' Result Id
    Private _dbResultId As Long
    ' Result Type
    Private _dbResultType As String
    ' Result Description
    Private _dbResultDescription As String
    ' Description
    Private _dbDescription As String
    ' Service Type Id
    Private _dbServiceTypeId_DormeVelMastServiceType As Long
    ' Create User Id
    Private _dbCreateUserId As Integer
    ' Creation Date
    Private _dbCreationDate As DateTime
    ' Modified User Id
    Private _dbModifiedUserId As Integer
    ' Modified Date
    Private _dbModifiedDate As DateTime
    'EnableValidityDate
    Private _dbEnableValidityDate As System.Nullable(Of Boolean)
    'MandatoryValidityDate
    Private _dbMandatoryValidityDate As System.Nullable(Of Boolean)
    'RemoveValidityDateFromObject
    Private _dbRemoveValidityDateFromObject As System.Nullable(Of Boolean)


    ' Result Description
    <DataMember()> _
    Public Property dbResultDescription() As String
        Get
            Return _dbResultDescription
        End Get
        Set(ByVal value As String)
            _dbResultDescription = value
        End Set
    End Property
    ' Result Id
    <DataMember()> _
    Public Property dbResultId() As Long
        Get
            Return _dbResultId
        End Get
        Set(ByVal value As Long)
            _dbResultId = value
        End Set
    End Property
    ' Service Type Id
    <DataMember()> _
    Public Property dbServiceTypeId_DormeVelMastServiceType() As Long
        Get
            Return _dbServiceTypeId_DormeVelMastServiceType
        End Get
        Set(ByVal value As Long)
            _dbServiceTypeId_DormeVelMastServiceType = value
        End Set
    End Property
    ' Description
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    ' Result Type
    <DataMember()> _
    Public Property dbResultType() As String
        Get
            Return _dbResultType
        End Get
        Set(ByVal value As String)
            _dbResultType = value
        End Set
    End Property
    ' Create User Id
    <DataMember()> _
    Public Property dbCreateUserId() As Integer
        Get
            Return _dbCreateUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreateUserId = value
        End Set
    End Property
    ' Creation Date
    <DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            ' Only InsertProductResult reads this value. UpdateResult reuses the stored creation
            ' date instead, and no read method fills it, so loaded objects keep DateTime.MinValue
            ' here and 0 in dbCreateUserId.
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property
    ' Modified User Id
    <DataMember()> _
    Public Property dbModifiedUserId() As Integer
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Integer)
            _dbModifiedUserId = value
        End Set
    End Property
    ' Modified Date
    <DataMember()> _
    Public Property dbModifiedDate() As DateTime
        Get
            ' Only UpdateResult reads this value and dbModifiedUserId. Insert leaves the entity's
            ' modified fields unset.
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime)
            _dbModifiedDate = value
        End Set
    End Property
    'EnableValidityDate
    <DataMember()> _
    Public Property dbEnableValidityDate() As System.Nullable(Of Boolean)
        Get
            ' Nothing means the flag was not supplied. Insert, update and every read method copy
            ' this flag and its two siblings unchanged to and from the entity columns of the same
            ' name.
            Return _dbEnableValidityDate
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbEnableValidityDate = value
        End Set
    End Property
    'MandatoryValidityDate
    <DataMember()> _
    Public Property dbMandatoryValidityDate() As System.Nullable(Of Boolean)
        Get
            Return _dbMandatoryValidityDate
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbMandatoryValidityDate = value
        End Set
    End Property
    'RemoveValidityDateFromObject
    <DataMember()> _
    Public Property dbRemoveValidityDateFromObject() As System.Nullable(Of Boolean)
        Get
            Return _dbRemoveValidityDateFromObject
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbRemoveValidityDateFromObject = value
        End Set
    End Property

#End Region

    ' Create single instance of the DL class to start with
    Private dlProductResult As New BralaVex.DLPIResultDescription

#Region " Methods "

    ''' <summary>
    ''' Checks for a duplicate, maps the caller's object onto a new entity and returns whatever Long
    ''' the data layer's insert gives back.
    ''' </summary>
    Public Function InsertProductResult(ByVal ParamProductResult As IxteVex.BLPIResultDescription) As Long
        Try
            ' Any stored row with the same service type id and result type counts as a duplicate,
            ' so this check refuses a second row for that pair.
            Dim results As IQueryable(Of PI_ResultDescription) = dlProductResult.GetResults(ParamProductResult.dbServiceTypeId_DormeVelMastServiceType, ParamProductResult.dbResultType)
            Dim Productlist As New List(Of PI_ResultDescription)
            If results.ToList().Count > 0 Then
                'throw duplicate Exception
                Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateResultType", "Tipo de resultado selecionado é já existe."), "InsertProductResult")
            End If

            Dim productresultdetail As PI_ResultDescription
            productresultdetail = New PI_ResultDescription()
            productresultdetail.ID = ParamProductResult.dbResultId
            productresultdetail.ServiceTypeId_DormeVelMastServiceType = ParamProductResult.dbServiceTypeId_DormeVelMastServiceType
            productresultdetail.DisplayValue = ParamProductResult.dbDescription
            productresultdetail.ResultType = ParamProductResult.dbResultType
            ' Creator and creation date come from the caller's object; the modified fields are not
            ' set on insert.
            productresultdetail.CreationDate = ParamProductResult.dbCreationDate
            productresultdetail.CreatorUserId = ParamProductResult.dbCreateUserId

            'Validity Date validation replacement
            productresultdetail.EnableValidityDate = ParamProductResult.dbEnableValidityDate
            productresultdetail.MandatoryValidityDate = ParamProductResult.dbMandatoryValidityDate
            productresultdetail.RemoveValidityDateFromObject = ParamProductResult.dbRemoveValidityDateFromObject

            Return dlProductResult.InsertProductResult(productresultdetail)

        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault already wrapped in ExceptionContainer is passed on as it is, so the general
            ' handler below does not wrap it a second time.
            Throw ex
        Catch ex As Exception
            ' Any other failure, including data-layer errors, is wrapped together with the method
            ' name.
            Throw ExceptionContainer.PIException(ex, "InsertProductResult")
        End Try
    End Function

    ''' <summary>
    ''' Updates an existing row: it loads the stored row for its audit fields, checks for a
    ''' duplicate type, then sends a fully mapped entity to the data layer.
    ''' </summary>
    Public Function UpdateResult(ByVal ParamProductResult As IxteVex.BLPIResultDescription) As Long
        Try
            Dim productresultdetail As New PI_ResultDescription
            Dim Product As New List(Of PI_ResultDescription)
            Dim Productlist As New List(Of PI_ResultDescription)
            ' This lookup lets the original creator and creation date survive the update. If no
            ' row has this id, indexing the empty list below throws, and the general handler wraps
            ' that error.
            Productlist = dlProductResult.GetCreationDateAndId(ParamProductResult.dbResultId).ToList()
            ' The duplicate check allows a match on the same id, so saving a row again without
            ' changing its type succeeds. Example: updating id 7 to service type 3 and type "A"
            ' passes when row 7 already holds that pair, but fails when row 9 holds it. Only the
            ' first matching row is compared.
            Product = dlProductResult.GetResultsForUpdate(ParamProductResult.dbServiceTypeId_DormeVelMastServiceType, ParamProductResult.dbResultType).ToList()
            'check no result type already present in the system.
            If Product.Count > 0 AndAlso Product(0).ID <> ParamProductResult.dbResultId Then
                'throw duplicate Exception 
                Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateServiceType", "Selected service type is already exists"), "InsertProductResult")
            End If

            ' These come from the stored row. Whatever the caller put in dbCreateUserId or
            ' dbCreationDate is ignored.
            productresultdetail.CreatorUserId = Productlist(0).CreatorUserId
            productresultdetail.CreationDate = Productlist(0).CreationDate
            productresultdetail.ID = ParamProductResult.dbResultId
            productresultdetail.ServiceTypeId_DormeVelMastServiceType = ParamProductResult.dbServiceTypeId_DormeVelMastServiceType
            productresultdetail.DisplayValue = ParamProductResult.dbDescription
            productresultdetail.ResultType = ParamProductResult.dbResultType
            productresultdetail.ModifiedDate = ParamProductResult.dbModifiedDate
            productresultdetail.ModifierUserId = ParamProductResult.dbModifiedUserId

            'Validity Date validation replacement
            productresultdetail.EnableValidityDate = ParamProductResult.dbEnableValidityDate
            productresultdetail.MandatoryValidityDate = ParamProductResult.dbMandatoryValidityDate
            productresultdetail.RemoveValidityDateFromObject = ParamProductResult.dbRemoveValidityDateFromObject

            ' The data layer's Long result is returned unchanged.
            Return dlProductResult.UpdateResult(productresultdetail)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateResult")
        End Try
    End Function

    Public Function GetResultData(ByVal ResultId As Long) As BLPIResultDescription
        ' Keeps the first projected row, so an unknown id yields Nothing rather than an error.
        ' There is no Try here, so data-layer errors reach the caller unwrapped.
        Dim d = dlProductResult.GetResultData(ResultId)
        Return (From a In d _
         Select New IxteVex.BLPIResultDescription With _
                { _
                    .dbResultId = a.ID, _
                    .dbResultType = a.ResultType, _
                    .dbResultDescription = getResultName(a.ResultType), _
                    .dbDescription = a.DisplayValue, _
                    .dbEnableValidityDate = a.EnableValidityDate, _
                    .dbMandatoryValidityDate = a.MandatoryValidityDate, _
                    .dbRemoveValidityDateFromObject = a.RemoveValidityDateFromObject _
                }).FirstOrDefault()
    End Function

    Public Function DeleteResultData(ByVal ResultId As Long) As String
        ' Passes the data layer's string straight back, with no wrapping of errors.
        Return dlProductResult.DeleteResultData(ResultId)
    End Function

    ''' <summary>
    ''' Gets the product results.
    ''' </summary>
    ''' <param name="pageIndex">Index of the page.</param>
    ''' <param name="pageSize">Size of the page.</param>
    ''' <param name="recordCount">The record count.</param>
    ''' <returns>List of Products</returns>
    Public Function GetResultsDescription _
        (ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal id As Long, ByVal Sorting As String) As List(Of BLPIResultDescription)
        ' recordCount is first set from a separate count query and then overwritten with the size
        ' of the materialized list, so the caller receives the total before paging. CInt narrows
        ' the Long id and throws OverflowException for values above Integer.MaxValue.
        recordCount = DLPIResultDescription.GetAllResults(CInt(id)).Count()
        Dim Productlist As List(Of BLPIResultDescription)
        Dim results As IQueryable(Of PI_ResultDescription) = DLPIResultDescription.GetAllResults(CInt(id))
        If id <> 0 Then
            Productlist = GetReadOnlyData(results).ToList()

        Else
            Productlist = GetReadOnlyData(results).ToList()
        End If
        recordCount = Productlist.Count

        ' Only the exact text "dbDescription DESC" sorts in descending order. "dbDescription ASC",
        ' any other text and Nothing all sort ascending by description.
        Select Case Sorting
            Case "dbDescription DESC"
                Productlist = Productlist.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()

            Case "dbDescription ASC"
                Productlist = Productlist.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()

            Case Else
                Productlist = Productlist.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()

        End Select
        ' pageIndex is used as a number of rows to skip and is not multiplied by pageSize. For
        ' example, pageIndex 20 with pageSize 10 returns rows 21 to 30 of the sorted list, so a
        ' caller who wants the third page of 10 passes 20.
        Productlist = Productlist.Skip(pageIndex).Take(pageSize).ToList()
        Return Productlist

    End Function
    ''' <summary>
    ''' Converts the Product Entity to BLProduct Object 
    ''' </summary>
    Private Function GetReadOnlyData(ByVal ProductResult As IQueryable(Of PI_ResultDescription)) _
            As IQueryable(Of BLPIResultDescription)
        ' The projection is deferred: nothing is read until the caller enumerates it, as
        ' GetResultsDescription does with ToList. It maps only the id, type, label, display text
        ' and the three validity flags.
        Dim results = ProductResult
        Return (From a In results _
         Select New IxteVex.BLPIResultDescription With _
                { _
                    .dbResultId = a.ID, _
                    .dbResultType = a.ResultType, _
                    .dbResultDescription = getResultName(a.ResultType), _
                    .dbDescription = a.DisplayValue, _
                    .dbEnableValidityDate = a.EnableValidityDate, _
                    .dbMandatoryValidityDate = a.MandatoryValidityDate, _
                    .dbRemoveValidityDateFromObject = a.RemoveValidityDateFromObject _
                })
    End Function

    ''' <summary>
    ''' ResultType reaches this Char parameter through an implicit conversion that keeps only the
    ''' first character. "A", "P" and "F" map to localized labels, each looked up by key with a
    ''' fallback text. Any other letter gives a single space rather than an empty string.
    ''' </summary>
    Private Function getResultName(ByVal TechnicoTypeId As Char) As String
        If TechnicoTypeId = "A" Then
            Return GetDBString("lblApproved", "Approvado")
        ElseIf TechnicoTypeId = "P" Then
            Return GetDBString("lblPending", "Pendeto")
        ElseIf TechnicoTypeId = "F" Then
            Return GetDBString("lblFailed", "Fracassado")
        Else
            Return " "
        End If
    End Function
    ''' <summary>
    ''' The id will be of the PI_CHServiceType table.  This ID is stored in CH_PIChecklist table
    ''' </summary>
    ''' <param name="userId">The user identifier. it will be the ModifieBy element of the CH_PIChecklist</param>
    ''' <param name="checklistId">The checklist identifier. ID of the CH_PIChecklist</param>
    ''' <param name="resultCode">The result code.</param>
    ''' <returns>The PI_ResultDescription</returns>
    ''' <exception cref="Exception"></exception>
    Public Function GetResultAttribute(ByVal userId As Integer, ByVal checklistId As Integer, ByVal resultCode As String) As BLPIResultDescription
        ' Matches checklistId against the service type id column and resultCode against the result
        ' type. FirstOrDefault runs the query inside the Using block, before End Using disposes
        ' the context, and returns Nothing when no row matches.
        Try
            Using dataContext As New BrareVio
                Dim BLResult As BLPIResultDescription
                BLResult = (From a In dataContext.PI_ResultDescriptions _
                        Where (a.ServiceTypeId_DormeVelMastServiceType = checklistId AndAlso a.ResultType = resultCode) _
                        Select New IxteVex.BLPIResultDescription With _
                        { _
                            .dbResultId = a.ID, _
                            .dbResultType = a.ResultType, _
                            .dbResultDescription = getResultName(a.ResultType), _
                            .dbDescription = a.DisplayValue, _
                            .dbEnableValidityDate = a.EnableValidityDate, _
                            .dbMandatoryValidityDate = a.MandatoryValidityDate, _
                            .dbRemoveValidityDateFromObject = a.RemoveValidityDateFromObject _
                        }).FirstOrDefault()
                Return BLResult
            End Using
        Catch ex As Exception
            ' The error is rethrown without ExceptionContainer wrapping, unlike in the insert and
            ' update methods.
            Throw ex
        End Try
    End Function

#End Region


End Class
