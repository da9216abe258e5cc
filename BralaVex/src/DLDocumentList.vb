' Lists, adds, removes and updates document rows. Getdata builds the base query, newest
' CreationDate first, and both getAllDocuments and AccessFromOutside build on it;
' AccessFromOutside keeps only rows with PublicAccess set. Reads, insert and delete share
' BaseData.DataContext, while UpdateDocumentList works with two separate BrareVio contexts.
Imports System.Web
Imports System.Data.Linq
Imports System.Data.SqlClient

Public Class DLDocumentList
    Inherits BaseData

#Region "Common methods"
    Private Function Getdata(ByVal productId As Integer) As IQueryable(Of PI_Document)
        Dim DataContext As BrareVio = BaseData.DataContext
        ' A productId above zero limits the rows to that service type; zero or a negative value
        ' returns every document.
        If productId > 0 Then
            Return (From a In DataContext.PI_Documents Where a.PIServiceTypeId_PI_tblMasterServiceType = productId Order By a.CreationDate Descending Select a).AsQueryable()
        Else
            Return (From a In DataContext.PI_Documents Order By a.CreationDate Descending)
        End If
    End Function

    Public Function AccessFromOutside(ByVal productId As Integer) As IQueryable(Of PI_Document)
        Return Getdata(productId).Where(Function(a) a.PublicAccess = True)
    End Function

    Public Function getAllDocuments(ByVal productId As Integer) As IQueryable(Of PI_Document)
        Return Getdata(productId)

    End Function

    ''' <summary>
    ''' Any exception during the submit is caught, and Nothing is returned in place of the new ID.
    ''' </summary>
    Public Function InsertInDocumentLists(pdocuments As PI_Document) As Guid
        Dim DataContext As BrareVio = BaseData.DataContext
        Try
            DataContext.PI_Documents.InsertOnSubmit(pdocuments)
            DataContext.SubmitChanges()
            Return pdocuments.ID
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function DeleteInDocumentLists(p_DocumentId As Guid) As Boolean
        Try
            Dim DataContext As BrareVio = BaseData.DataContext
            Dim DocumentResult = (From a In DataContext.PI_Documents Where a.ID = p_DocumentId Select a).FirstOrDefault
            DataContext.PI_Documents.DeleteOnSubmit(DocumentResult)
            DataContext.SubmitChanges()
            Return True
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored row in one context and attaches the incoming entity to another, with that
    ''' row as its original, so SubmitChanges writes only the columns that differ.
    ''' </summary>
    Public Shared Function UpdateDocumentList(ByVal pDocument As PI_Document) As Guid
        Dim _DataContext As New BrareVio
        Dim cdDataContext As New BrareVio
        Dim cdDocument As New PI_Document

        cdDocument = (From a In _DataContext.PI_Documents Where a.ID = pDocument.ID).FirstOrDefault()
        If cdDocument IsNot Nothing Then
            ' Copying these stored values onto pDocument keeps the creation date and creator
            ' unchanged, whatever the caller sent. If no row matches, nothing is saved, but the ID
            ' is still returned.
            pDocument.CreationDate = cdDocument.CreationDate
            pDocument.CreatorUserId = cdDocument.CreatorUserId
            cdDataContext.PI_Documents.Attach(pDocument, cdDocument)
            cdDataContext.SubmitChanges()
        End If


        Return pDocument.ID
    End Function
#End Region
End Class
