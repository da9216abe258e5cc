''' <summary>
''' Lists, inserts and deletes document-management rows for a checklist configuration. Getdata
''' builds a deferred query on a new BrareVio, newest CreationDate first, and GetAllDocuments
''' narrows it to one ID_PI_ChecklistConfiguration. Inserts use their own new context, and deletes
''' use BaseData.DataContext.
''' </summary>
Public Class DLDocumentManagement
    Inherits BaseData

#Region "Common methods"
    Private Function Getdata() As IQueryable(Of PI_DocumentManagement)

        Dim DataContext As New BrareVio
        Return (From a In DataContext.PI_DocumentManagements Order By a.CreationDate Descending)

    End Function

    Public Function GetAllDocuments(intChecklistConfigId As Int64) As IQueryable(Of PI_DocumentManagement)
        Return Getdata().Where(Function(a) a.ID_PI_ChecklistConfiguration = intChecklistConfigId)
    End Function

    ''' <summary>
    ''' Any exception during the submit is caught, and Nothing is returned in place of the new ID.
    ''' </summary>
    Public Function InsertDocumentsManagement(pdocuments As PI_DocumentManagement) As Guid

        Dim DataContext As New BrareVio
        Try
            DataContext.PI_DocumentManagements.InsertOnSubmit(pdocuments)
            DataContext.SubmitChanges()

            Return pdocuments.ID
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Function DeleteDocumentManagement(p_DocumentId As Guid) As Boolean

        Try
            Dim DataContext As BrareVio = BaseData.DataContext
            ' FirstOrDefault gives the row with this ID, or Nothing when none exists.
            Dim DocumentResult = (From a In DataContext.PI_DocumentManagements Where a.ID = p_DocumentId Select a).FirstOrDefault
            DataContext.PI_DocumentManagements.DeleteOnSubmit(DocumentResult)
            DataContext.SubmitChanges()
            Return True
        Catch Ex As Exception
            Throw Ex
        End Try

    End Function
#End Region

End Class
