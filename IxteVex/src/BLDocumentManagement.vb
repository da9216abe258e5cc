Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex

''' <summary>
''' Represents a document linked to a checklist configuration and also serves as the business-layer
''' service that inserts, deletes and lists these documents. Each operation creates a new
''' DLDocumentManagement, so no data-layer state is kept between calls. Reads pass the data layer's
''' PI_DocumentManagement query through GetFilterData, so that filtering, Skip and Take are added to
''' the query before ToList. Inserts copy the argument's fields into a PI_DocumentManagement entity
''' with the inherited MapToLinqEntity.
''' </summary>
<DataContract()> _
Public Class BLDocumentManagement
    Inherits BaseBusiness
    'constructor
    Public Sub New()
        MyBase.new()

        ' New instances start with these fields at their type's maximum value instead of zero or
        ' Nothing, so the nullable configuration id is not Nothing by default.
        _dbID_PI_ChecklistConfiguration = Int64.MaxValue
        _dbCreatorUserID = Int32.MaxValue
        _dbCreationDate = Date.MaxValue

    End Sub

    'private members
    Private _dbID As System.Guid
    Private _dbFileName As String
    Private _dbID_PI_ChecklistConfiguration As Nullable(Of Int64)
    Private _dbCreatorUserID As Integer
    Private _dbCreationDate As Date


    'public properties
    <DataMember()> _
    Public Property dbFileName() As String
        Get
            Return _dbFileName
        End Get
        Set(ByVal value As String)
            _dbFileName = value
        End Set
    End Property
    <DataMember()> _
     Public Property dbID_PI_ChecklistConfiguration() As Nullable(Of Int64)
        Get
            Return _dbID_PI_ChecklistConfiguration
        End Get
        Set(ByVal value As Nullable(Of Int64))
            _dbID_PI_ChecklistConfiguration = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserID() As Integer
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate() As Date
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date)
            _dbCreationDate = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbID() As System.Guid
        Get
            Return _dbID
        End Get
        Set(ByVal value As System.Guid)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Insert Entry for Document Management
    ''' </summary>
    Public Function InsertDocumentManagement(ByVal pDocuments As BLDocumentManagement) As System.Guid

        Dim docDocumnetMgt As New PI_DocumentManagement
        Dim dl As New DLDocumentManagement

        ' Maps the pDocuments argument, not Me, so the instance this is called on only serves as
        ' the service object.
        MapToLinqEntity(pDocuments, docDocumnetMgt)

        Return dl.InsertDocumentsManagement(docDocumnetMgt)

    End Function

    ''' <summary>
    ''' Delete checklistDocument
    ''' </summary>
    Public Function DeleteDocumentManagenment(ByVal p_DocumentId As Guid) As Boolean
        Dim dl As New DLDocumentManagement
        Return dl.DeleteDocumentManagement(p_DocumentId)
    End Function

    Public Function GetDocumentManagementPagingData(ByVal CheckListConfigID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLDocumentManagement)
        Dim dl As New DLDocumentManagement
        Dim retList As List(Of BLDocumentManagement)

        ' Turns a zero-based page number into a row offset. For example, pageIndex 2 with pageSize
        ' 10 skips 20 rows and returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        ' In VB, a Nothing filter also equals String.Empty, so it takes this unfiltered branch.
        If filterContition = String.Empty Then

            ' The query is requested twice, once for the total count and once for the page.
            recordCount = dl.GetAllDocuments(CheckListConfigID).Count
            retList = GetFilterData(dl.GetAllDocuments(CheckListConfigID).Skip(pageIndex).Take(pageSize)).ToList

        Else
            ' The filter is a System.Linq.Dynamic.Core string expression. It is applied after
            ' projection, so it must name BLDocumentManagement properties such as dbFileName.
            ' recordCount is the number of matches before paging.
            recordCount = GetFilterData(dl.GetAllDocuments(CheckListConfigID)).Where(filterContition).Count

            retList = GetFilterData(dl.GetAllDocuments(CheckListConfigID)).Where(filterContition).
                                          Skip(pageIndex).Take(pageSize).ToList

        End If

        Return retList

    End Function

    Private Function GetFilterData(iqImg As IQueryable(Of PI_DocumentManagement)) As IQueryable(Of BLDocumentManagement)
        Dim iqRetImg As IQueryable(Of BLDocumentManagement)

        ' Only the id, file name and configuration id are copied, so returned objects keep the
        ' constructor's creator and date values.
        iqRetImg = iqImg.Select(Function(x) New BLDocumentManagement() With {.dbID = x.ID,
                                                                             .dbFileName = x.FileName,
                                                                             .dbID_PI_ChecklistConfiguration = x.ID_PI_ChecklistConfiguration
                                                                             })

        Return iqRetImg

    End Function

    ''' <summary>
    ''' Getting List of checklistDocuments for specific checklistConfigurationId
    ''' </summary>
    Public Function GetDocumentByConfigurationId(ByVal p_ChecklistConfigurationId As Long) As List(Of BLDocumentManagement)
        Dim dl As New DLDocumentManagement
        Dim lstDocumnetMgt As List(Of BLDocumentManagement)

        ' Returns every document for the configuration, with no filter or paging.
        lstDocumnetMgt = GetFilterData(dl.GetAllDocuments(p_ChecklistConfigurationId)).ToList

        Return lstDocumnetMgt

    End Function


End Class
