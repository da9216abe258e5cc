' Maps formula result detail rows between the PI_FormulaResultsDetail entity and a serialisable
' business object, with read, insert and delete by results header. Reads take an IQueryable from
' DLFormulaResultsDetails and filter it by header ID. Getdata then copies each column and fills
' dbFormulaResult from the header row through GetFormulaConfig. Inserts map the other way and hand
' the list to DLFormulaResultsDetails, and deletes pass a header ID straight through. Most fields
' start at their type's MaxValue, so a field never assigned reads as MaxValue rather than zero.
Imports System.Linq.Expressions
Imports BralaVex
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports IxteVex.BaseBusiness

<DataContract()>
Public Class BLFormulaResultsDetails
    Inherits BaseBusiness


#Region "Properties"
    ''' <summary>
    ''' Starts at Int64.MaxValue, and InsertFormulaResultsDetails copies it into the entity ID as
    ''' is, so an object whose ID was never set sends Int64.MaxValue.
    ''' </summary>
    Private _dbID As Int64 = Int64.MaxValue

    <DataMember()>
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property
    ''' <summary>
    ''' Getdata looks up the header result only when this is above zero.
    ''' </summary>
    Private _dbID_PI_FormulaResultsHeader As Int64 = Int64.MaxValue

    <DataMember()>
    Public Property dbID_PI_FormulaResultsHeader() As Int64
        Get
            Return _dbID_PI_FormulaResultsHeader
        End Get
        Set(ByVal value As Int64)
            _dbID_PI_FormulaResultsHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it starts at 0, unlike the other ID fields.
    ''' </summary>
    Private _dbID_PI_FormulaDetails As Int64

    <DataMember()>
    Public Property dbID_PI_FormulaDetails() As Int64
        Get
            Return _dbID_PI_FormulaDetails
        End Get
        Set(ByVal value As Int64)
            _dbID_PI_FormulaDetails = value
        End Set
    End Property

    Private _dbFormulaValue As Decimal = Decimal.MaxValue

    <DataMember()>
    Public Property dbFormulaValue() As Decimal
        Get
            Return _dbFormulaValue
        End Get
        Set(ByVal value As Decimal)
            _dbFormulaValue = value
        End Set
    End Property

    ''' <summary>
    ''' Not a column of the detail row: Getdata fills it from the header's ResultValue, and
    ''' InsertFormulaResultsDetails never writes it back.
    ''' </summary>
    Private _dbFormulaResult As Decimal = Decimal.MaxValue

    <DataMember()>
    Public Property dbFormulaResult() As Decimal
        Get
            Return _dbFormulaResult
        End Get
        Set(ByVal value As Decimal)
            _dbFormulaResult = value
        End Set
    End Property

    Private _dbCreatorUserID As Integer = Integer.MaxValue

    <DataMember()>
    Public Property dbCreatorUserID() As Integer
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property

    Private _dbCreationDate As DateTime = DateTime.MaxValue

    <DataMember()>
    Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, yet it starts as Integer.MaxValue rather than Nothing; Getdata overwrites it with
    ''' the row's value, which may be null, and inserts do not send it.
    ''' </summary>
    Private _dbModifierUserID As Integer? = Integer.MaxValue

    <DataMember()>
    Public Property dbModifierUserID() As Integer?
        Get
            Return _dbModifierUserID
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserID = value
        End Set
    End Property

    Private _dbModifiedDate As DateTime? = DateTime.MaxValue

    <DataMember()>
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property

#End Region


#Region "Select"

    ''' <summary>
    ''' Runs the query to a list with ToList before any header lookup opens its own context. Every
    ''' property except dbFormulaResult comes straight from the row.
    ''' </summary>
    Private Shared Function Getdata(ByVal pQryExecutiondata As IQueryable(Of PI_FormulaResultsDetail)) As List(Of BLFormulaResultsDetails)
        Dim FormulaResultsDetailsList = (From a In pQryExecutiondata
                                         Select New BLFormulaResultsDetails With {.dbID_PI_FormulaDetails = a.ID_PI_FormulaDetails, _
                                                                                  .dbID_PI_FormulaResultsHeader = a.ID_PI_FormulaResultsHeader, _
                                                                                  .dbFormulaValue = a.FormulaValue, _
                                                                                  .dbCreationDate = a.CreationDate, _
                                                                                  .dbCreatorUserID = a.CreatorUserID, _
                                                                                  .dbID = a.ID, _
                                                                                  .dbModifiedDate = a.ModifiedDate, _
                                                                                  .dbModifierUserID = a.ModifierUserID}).ToList

        ' One header lookup runs per row, each in its own BrareVio. For example, 40 rows give
        ' 40 lookups even when all share one header.
        For Each tmpResultDetail In FormulaResultsDetailsList
            If tmpResultDetail.dbID_PI_FormulaResultsHeader > 0 Then
                ' Example: if header 7 has ResultValue 12.5, every detail row of header 7 gets
                ' dbFormulaResult = 12.5. A row with header ID 0 keeps Decimal.MaxValue.
                tmpResultDetail.dbFormulaResult = GetFormulaConfig(tmpResultDetail.dbID_PI_FormulaResultsHeader)
            End If

        Next


        Return FormulaResultsDetailsList
    End Function
    ''' <summary>
    ''' Opens its own BrareVio context, reads the first header with this ID, and disposes the
    ''' context before ResultValue is read. It expects the header to exist and ResultValue to hold a
    ''' value.
    ''' </summary>
    Private Shared Function GetFormulaConfig(ByVal ID_PI_FormulaResultsHeader As Long) As Decimal
        Dim _qryFormulaConfig As PI_FormulaResultsHeader
        Using vContext As New BrareVio
            _qryFormulaConfig = (From a In vContext.PI_FormulaResultsHeaders
                                 Where a.ID = ID_PI_FormulaResultsHeader
                                 Select a).FirstOrDefault()
        End Using


        Return _qryFormulaConfig.ResultValue.Value

    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' Builds new entity rows and passes them to
    ''' DLFormulaResultsDetails.UpdateFormulaResultsDetails. Returns True whenever that call returns
    ''' without an exception. The modifier fields and dbFormulaResult are not copied.
    ''' </summary>
    Public Function InsertFormulaResultsDetails(ByVal lstformulaResultsDetails As List(Of BLFormulaResultsDetails)) As Boolean
        Dim lstPI_FormulaResultsDetil As New List(Of PI_FormulaResultsDetail)
        Dim dlFormulaResults As New DLFormulaResults
        Dim dlFormulaResultDetail As New DLFormulaResultsDetails

        ' CreationDate comes from GetCurrentDateTime, not from dbCreationDate, so any creation
        ' date set on the objects is not used.
        lstPI_FormulaResultsDetil = (From a In lstformulaResultsDetails
                                     Select New PI_FormulaResultsDetail With {
                                         .ID = a._dbID,
                                         .ID_PI_FormulaResultsHeader = a._dbID_PI_FormulaResultsHeader,
                                         .ID_PI_FormulaDetails = a._dbID_PI_FormulaDetails,
                                         .FormulaValue = a._dbFormulaValue,
                                         .CreatorUserID = a._dbCreatorUserID,
                                         .CreationDate = GetCurrentDateTime(Date.MinValue, 0)}).ToList

        dlFormulaResultDetail.UpdateFormulaResultsDetails(lstPI_FormulaResultsDetil)
        Return True

    End Function

    ''' <summary>
    ''' The header filter is added to the IQueryable before Getdata enumerates it, so only that
    ''' header's rows are mapped. An ID with no rows gives an empty list.
    ''' </summary>
    Public Function GetFormulaResultsDetails(ByVal p_FormulaResultsId As Long) As List(Of BLFormulaResultsDetails)
        Dim query = DLFormulaResultsDetails.Getdata()
        Return Getdata((From a In query
                           Select a
                           Where a.ID_PI_FormulaResultsHeader = p_FormulaResultsId)).ToList()
    End Function
    ''' <summary>
    ''' Takes a results header ID, not a detail ID. Returns True once the data layer call returns.
    ''' </summary>
    Public Function DeleteFormulaResultsDetails(ByVal p_FormulaResultsId As Long) As Boolean
        DLFormulaResultsDetails.DeleteFormulaResultDetail(p_FormulaResultsId)
        Return True
    End Function

#End Region

End Class
