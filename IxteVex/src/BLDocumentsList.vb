Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq
Imports System.Linq.Dynamic.Core

''' <summary>
''' Serializable document record that also carries the business methods; the DataMember properties
''' hold one document, and the methods either create instances of it from PI_Document queries or map
''' an instance back to a PI_Document for the data layer.
''' </summary>
<DataContract()> _
Public Class BLDocumentsList
    Inherits BaseBusiness

    <DataMember()> _
    Public Property dbID As Guid
    <DataMember()> _
    Public Property dbFileName As String
    <DataMember()> _
    Public Property dbName As String
    <DataMember()> _
    Public Property dbDescription As String
    <DataMember()> _
Public Property dbCreatorUserID() As Nullable(Of Integer)

    <DataMember()> _
Public Property dbCreationDate() As Nullable(Of Date)

    <DataMember()> _
Public Property dbModifiedUserID() As Nullable(Of Integer)

    <DataMember()> _
Public Property dbmodidiedDate() As Nullable(Of Date)

    <DataMember()> _
  Public Property dbpublicAccess As Nullable(Of Boolean)
    <DataMember()> _
    Public Property dbDocumentFilePath As String

    <DataMember()> _
       Public Property dbPIServiceTypeId_PI_tblMasterServiceType As Nullable(Of Integer)
    <DataMember()> _
     Public Property dbServiceType As String
    ''' <summary>
    ''' The caller passes a zero-based page number, and the total row count comes back through
    ''' recordCount before paging is applied. filterContition is a System.Linq.Dynamic.Core
    ''' expression evaluated against the projected BLDocumentsList, so it must use the db* property
    ''' names.
    ''' </summary>
    Public Function GetDocumentListPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal ddlproduct As Integer) As List(Of BLDocumentsList)
        Dim dlDocuments As New DLDocumentList
        ' This converts the page number into a row offset: pageIndex 2 with pageSize 10 skips 20
        ' rows and returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        ' Under VB string equality, Nothing compares equal to String.Empty, so a null filter also
        ' takes this unfiltered branch.
        If filterContition = String.Empty Then
            ' getAllDocuments is called once for the count and again for the page. No ordering is
            ' added here, so the row order across pages comes from that query.
            recordCount = dlDocuments.getAllDocuments(ddlproduct).Count
            Return GetFilterData(dlDocuments.getAllDocuments(ddlproduct).Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' The projection has to come before Where, because the dynamic filter names
            ' BLDocumentsList properties rather than PI_Document columns.
            recordCount = GetFilterData(dlDocuments.getAllDocuments(ddlproduct)).Where(filterContition).Count()
            Return GetFilterData(dlDocuments.getAllDocuments(ddlproduct)).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
        End If

    End Function

    Public Function InsertInDocumentLists(ByVal pDocuments As BLDocumentsList) As Guid

        Dim objDocuments As New PI_Document
        Dim objDoc As New DLDocumentList
        ' PublicAccess is set explicitly after the general mapping, so the value of dbpublicAccess
        ' is what the new entity carries.
        MapToLinqEntity(pDocuments, objDocuments)

        objDocuments.PublicAccess = pDocuments.dbpublicAccess
        Return objDoc.InsertInDocumentLists(objDocuments)

    End Function
    Public Function UpdateDocumentList(ByVal pDocument As BLDocumentsList) As Guid
        Dim objDocument As New PI_Document
        Dim context As New BrareVio


        MapToLinqEntity(pDocument, objDocument)
        ' The modified date is stamped here from GetCurrentDateTime(), which overrides any
        ' dbmodidiedDate the caller supplied.
        objDocument.ModifiedDate = GetCurrentDateTime()
        objDocument.PublicAccess = pDocument.dbpublicAccess
        objDocument.ModifierUserId = pDocument.dbModifiedUserID

        ' The update goes through the shared DLDocumentList.UpdateDocumentList, and its Guid is
        ' returned unchanged.
        Return DLDocumentList.UpdateDocumentList(objDocument)
    End Function


    Public Function DeleteInDocumentLists(ByVal p_DocumentId As System.Guid) As Boolean

        Dim objdoc As New DLDocumentList
        Return objdoc.DeleteInDocumentLists(p_DocumentId)

    End Function
    ''' <summary>
    ''' This projection is shared by the paging, configuration and public-document lists.
    ''' dbServiceType is read through the PI_TblMasterServiceType navigation, and dbDocumentFilePath
    ''' is built from the ID and the file name.
    ''' </summary>
    Private Function GetFilterData(ByVal iqImg As IQueryable(Of PI_Document)) As IQueryable(Of BLDocumentsList)
        Return From a In iqImg _
                                       Select New BLDocumentsList With {.dbID = a.ID, _
                                                                         .dbName = a.Name, _
                                                                         .dbFileName = a.FileName, _
                                                                         .dbDescription = a.Description, _
                                                                         .dbpublicAccess = a.PublicAccess, _
                                                                         .dbCreatorUserID = a.CreatorUserId, _
                                                                         .dbModifiedUserID = a.ModifierUserId, _
                                                                         .dbCreationDate = a.CreationDate, _
                                                                         .dbmodidiedDate = a.ModifiedDate, _
                                                                         .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType, _
                                                                          .dbDocumentFilePath = PrepareFilePath(a.ID.ToString(), a.FileName), _
                                                                         .dbServiceType = a.PI_TblMasterServiceType.Description}
    End Function
    Public Function GetDocumentByConfigurationId(ByVal productId As Int32) As List(Of BLDocumentsList)

        Dim objdoc As New DLDocumentList

        ' Documents come from AccessFromOutside for the product, then pass through the same
        ' projection as the paged list.
        Return GetFilterData(objdoc.AccessFromOutside(productId)).ToList
    End Function
    ''' <summary>
    ''' Returns True when the name is free. When id parses as a Guid, that record is left out, so an
    ''' edited document may keep its own name. Example: "Guide" is held only by record X; with id X
    ''' the count is 0 and the result is True, and with an empty id the count is 1 and the result is
    ''' False.
    ''' </summary>
    Public Function CheckDupliacteDocumentlist(ByVal str As String, ByVal id As String) As Boolean
        Dim _count As Integer = Nothing
        Dim datacontext As New BrareVio
        Dim parsedId As New Guid
        If Guid.TryParse(id, parsedId) Then
            _count = (From data In datacontext.PI_Documents Let name = data.Name Where name = str And data.ID <> Guid.Parse(id) Select data).Count()
        Else
            _count = (From data In datacontext.PI_Documents Let name = data.Name Where name = str Select data).Count()
        End If

        If _count = 0 Then
            Return True
        Else

            Return False
        End If
    End Function
    Public Function GetDocumentbyId(ByVal DocxId As Guid) As List(Of BLDocumentsList)
        Dim datacontext As New BrareVio
        ' Filtering on the unique ID yields at most one element in the returned list.
        Dim GetbyID As IQueryable(Of PI_Document) = From data In datacontext.PI_Documents Where data.ID = DocxId
        ' Only ID, FileName, Description, Name and PublicAccess are filled. The file path, dates,
        ' users and service type stay Nothing.
        Return (From a In GetbyID _
                                       Select New BLDocumentsList With {.dbID = a.ID, _
                                                                         .dbFileName = a.FileName, _
                                                                         .dbDescription = a.Description, _
                                                                          .dbName = a.Name, _
                                                                         .dbpublicAccess = a.PublicAccess}).ToList()
    End Function
    Public Function GetDocuments(ByVal product_id As Integer) As List(Of BLDocumentsList)
        Dim objdoc As New DLDocumentList
        Dim iqresult As IQueryable(Of PI_Document) = objdoc.getAllDocuments(product_id)
        ' Only rows whose PublicAccess is True are kept; False and Nothing are both excluded.
        Return GetFilterData(From a In iqresult Where a.PublicAccess = True).ToList

    End Function
    ''' <summary>
    ''' Builds the stored location as the configured root, then Documents\CommonDocuments\, then the
    ''' document Guid plus the original extension.
    ''' </summary>
    Private Function PrepareFilePath(ByVal guiId As String, ByVal fileName As String) As String
        ' A dot at index 0, as in ".hidden", or no dot at all, yields a path with no extension.
        If Not String.IsNullOrEmpty(fileName) AndAlso fileName.LastIndexOf(".") > 0 Then

            ' With "report.pdf", LastIndexOf gives 6. The one-based Mid(fileName, 7, 4) then
            ' returns ".pdf", so the path ends in the Guid followed by ".pdf".
            Return CONFIG_DOCUMENT_FILE_LOCATION & "Documents\CommonDocuments\" & guiId & Mid(fileName, fileName.LastIndexOf(".") + 1, fileName.Length - fileName.LastIndexOf("."))

        Else

            Return CONFIG_DOCUMENT_FILE_LOCATION & "Documents\CommonDocuments\" & guiId
        End If
    End Function
End Class
