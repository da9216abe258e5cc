Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Expressions

''' <summary>
''' Holds links between a document-number series and service types, and reads and writes them for
''' that series. Reading queries the data context directly and takes each row's product name from
''' its related service type. Inserting and deleting go through the mapping data-layer class.
''' Because inserting only adds rows, replacing a series' mappings means deleting first and then
''' inserting. All three methods rethrow any exception they catch.
''' </summary>
<DataContract()> _
Public Class BLDocNo_ProductMapping
    Inherits BaseBusiness


#Region "Constructor"

    Public Sub New()

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The mapping row's own key, distinct from dbId_DocNoManager, which groups the rows of one
    ''' series.
    ''' </summary>
    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    Private _dbID As Long

    <DataMember()> _
    Public Property dbId_DocNoManager() As Long
        Get
            Return _dbId_DocNoManager
        End Get
        Set(ByVal value As Long)
            _dbId_DocNoManager = value
        End Set
    End Property
    Private _dbId_DocNoManager As Long

    <DataMember()> _
    Public Property dbPIServiceTypeId_PI_tblMasterServiceType() As Integer
        Get
            Return _dbPIServiceTypeId_PI_tblMasterServiceType
        End Get
        Set(ByVal value As Integer)
            _dbPIServiceTypeId_PI_tblMasterServiceType = value
        End Set
    End Property
    ''' <summary>
    ''' The only property the insert method reads from each input item.
    ''' </summary>
    Private _dbPIServiceTypeId_PI_tblMasterServiceType As Integer

    <DataMember()> _
    Public Property dbProductName() As String
        Get
            Return _dbProductName
        End Get
        Set(ByVal value As String)
            _dbProductName = value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the service type's Description when reading and never written back by the
    ''' insert.
    ''' </summary>
    Private _dbProductName As String


#End Region

#Region "Member Function"
    'GetAllDocNoProductMappingByDocNoId
    Public Function GetAllDocNoProductMappingByDocNoId(ByVal docNoId As Long) As List(Of BLDocNo_ProductMapping)
        Try
            ' Each call opens its own context, so the result reflects the store at the time of the
            ' call.
            Dim _ctx As New BrareVio
            Dim lstAll As New List(Of BLDocNo_ProductMapping)
            ' The filter and the join through PI_TblMasterServiceType run in the store, and ToList
            ' loads the rows before returning. A docNoId with no mappings gives an empty list, not
            ' Nothing.
            Dim lst = (From a In _ctx.DOCNO_PRODUCTMAPPINGs
                       Where a.ID_DOCNOMANAGER = docNoId
                       Select New BLDocNo_ProductMapping With {
                           .dbID = a.ID,
                           .dbId_DocNoManager = a.ID_DOCNOMANAGER,
                           .dbPIServiceTypeId_PI_tblMasterServiceType = a.PISERVICETYPEID_PI_TBLMASTERSERVICETYPE,
                           .dbProductName = a.PI_TblMasterServiceType.Description}).ToList

            Return lst

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'InsertDocNoProductMappingByDocNoId
    Public Function InsertDocNoProductMappingByDocNoId(ByVal docNoId As Long, lstDocProduct As List(Of BLDocNo_ProductMapping)) As Boolean
        Try
            Dim _dl As New DLDocNo_ProductMapping
            Dim lstDel As New List(Of DOCNO_PRODUCTMAPPING)
            ' Only the service type is taken from each input item; every new row gets ID 0 and the
            ' given docNoId, whatever dbID or dbId_DocNoManager the item carried. A null list
            ' throws here; an empty list is still passed to the data layer.
            lstDel = (From a In lstDocProduct
                      Select New DOCNO_PRODUCTMAPPING With {.ID = 0, .ID_DOCNOMANAGER = docNoId, .PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = a.dbPIServiceTypeId_PI_tblMasterServiceType
                          }).ToList
            ' Existing mappings for docNoId are not removed here; call
            ' DeleteDocNoProductMappingByDocNoId first to replace them.
            Return _dl.InsertDocNoProductMapping(lstDel)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'DeleteDocNoProductMappingByDocNoId
    Public Function DeleteDocNoProductMappingByDocNoId(ByVal docNoId As Long) As Boolean
        Try
            Dim _dl As New DLDocNo_ProductMapping
            ' Removes every mapping of this document-number series in one call.
            Return _dl.DeleteDocNoProductMappingByDocNoId(docNoId)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region


End Class
