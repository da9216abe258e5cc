' Persists PI_DocumentHeader rows. SaveOrUpdate inserts a header when its ID is zero; otherwise it
' attaches it over the stored row. UpdateDocumentPrintCount raises the print count of a schedule's
' header. GetData and UpdateDocumentPrintCount use the inherited DataContext. SaveOrUpdate writes
' through its own BrareVio, whose connection it opens and closes itself, so the stored row it
' reads through GetData serves only as the original values for Attach.
Imports System.Linq

Public Class DLDocumentHeader
    Inherits BaseData

    ''' <summary>
    ''' Get all Document Header
    ''' </summary>
    Public Function GetData() As IQueryable(Of PI_DocumentHeader)

        Return From a In DataContext.PI_DocumentHeaders
    End Function

    ''' <summary>
    ''' Do Save Or Update in the database.
    ''' </summary>
    ''' <param name="pData">PI_DocumentHeader Type Parmaeter</param>
    ''' <returns>Updated ID </returns>
    Public Function SaveOrUpdate(ByVal pData As PI_DocumentHeader) As Long


        Dim _BrareVio As New BrareVio()
        _BrareVio.Connection.Open()
        Try

        ' An ID of zero marks a new header, so it gets a creation time and a print count starting
        ' at 0.
        If pData.ID = 0 Then

            pData.CreatedDate = GetCurrentDateTime()
            pData.PrintCount = 0
            _BrareVio.PI_DocumentHeaders.InsertOnSubmit(pData)


        Else

            Dim existingData = (From currentData In GetData Where currentData.ID = pData.ID).FirstOrDefault

            ' The credit-invoice flag, creator, creation date and print count are copied from the
            ' stored row, so a save cannot overwrite them; only ModifiedDate is refreshed.
            pData.IsCreditInvoice = existingData.IsCreditInvoice
            pData.CreatedUserId = existingData.CreatedUserId
            pData.CreatedDate = existingData.CreatedDate
            pData.ModifiedDate = GetCurrentDateTime()
            pData.PrintCount = existingData.PrintCount
            ' Attaching with the stored row as the original lets SubmitChanges write only the
            ' columns that differ.
            _BrareVio.PI_DocumentHeaders.Attach(pData, existingData)

        End If

        _BrareVio.SubmitChanges()
        Finally
            ' Runs even when SubmitChanges throws, so the connection opened above is always closed
            ' and the context disposed.
            _BrareVio.Connection.Close()
            _BrareVio.Dispose()
        End Try


        Return pData.ID
    End Function


    ''' <summary>
    ''' function that update ad hoc document print count
    ''' </summary>
    ''' <param name="ID_Schedule">schedule id</param>
    ''' <returns>returns boolean</returns>
    Public Function UpdateDocumentPrintCount(ByVal ID_Schedule As Long, ByVal strInvoiceProvidedBy As String) As Boolean
        With DataContext

            Dim entity As New PI_DocumentHeader
            Try
                ' Takes the first header of the schedule whose PostingStatus is empty or "C". When
                ' none matches, the function ends without a Return and so yields False.
                entity = (From a In .PI_DocumentHeaders Where a.AgendamentorId_DormeVelAgendamentor = ID_Schedule AndAlso (a.PostingStatus = "" OrElse a.PostingStatus = "C")).FirstOrDefault()
                If entity IsNot Nothing Then
                    entity.PrintCount = entity.PrintCount + 1
                    entity.InvoiceProvidedBy = strInvoiceProvidedBy
                    .SubmitChanges()
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End With

    End Function
End Class
