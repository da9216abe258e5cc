' Wraps payment-term records for the business layer: each instance carries one record in its
' db-prefixed properties, and its methods convert between that shape and the PI_PaymentTerm entity
' that DLPaymentTerm reads and writes. Writes copy properties onto a new entity and hand it to the
' data layer. Reads project entities back into BLPaymentTerm objects through GetReadOnlyData or an
' inline projection. UpdatePaymentTerm depends on GetPaymentTerm to carry the stored creation
' stamp forward. The two paging overloads differ: one filters and pages with query expressions,
' and the other filters, sorts and pages an in-memory list.
Imports BralaVex
Imports System.Linq.Dynamic.Core

Public Class BLPaymentTerm
    Inherits BaseBusiness

    ''' <summary>
    ''' The key used to look up the stored row in updates and single reads.
    ''' </summary>
    Public Property dbID As Long
    Public Property dbPICode As String
    Public Property dbERPCode As String
    Public Property dbINTCode As String
    Public Property dbDescription As String
    Public Property dbInvoiceDays As Integer?
    Public Property dbIsActive As Boolean?
    Public Property dbCreatedUserId As Integer?
    Public Property dbCreatedDate As DateTime?
    Public Property dbModifiedUserId As Integer?
    Public Property dbModifiedDate As DateTime?

    ''' <summary>
    ''' Copies every property as given, including ID and the creation fields, and returns whatever
    ''' DLPaymentTerm.InsertPaymentTerm returns.
    ''' </summary>
    Public Function InsertPaymentTerm(ByVal entity As BLPaymentTerm) As Long
        Return DLPaymentTerm.InsertPaymentTerm(New PI_PaymentTerm() With {
                                               .ID = entity.dbID,
                                               .PICode = entity.dbPICode,
                                               .ERPCode = entity.dbERPCode, .INTCode = entity.dbINTCode, .Description = entity.dbDescription, .InvoiceDays = entity.dbInvoiceDays,
                                               .IsActive = entity.dbIsActive,
                                               .CreatedUserId = entity.dbCreatedUserId,
                                               .CreatedDate = entity.dbCreatedDate,
                                               .ModifiedUserId = entity.dbModifiedUserId,
                                               .ModifiedDate = entity.dbModifiedDate
                                      })
    End Function

    Public Function UpdatePaymentTerm(ByVal entity As BLPaymentTerm) As Long
        Dim objPaymentTerm As New PI_PaymentTerm
        Dim objBLPaymentTerm As New BLPaymentTerm
        ' Reloads the stored row so its creation date and user are kept, whatever the caller sets
        ' in those fields. If no row has this ID, the lookup yields Nothing and reading its fields
        ' throws.
        objBLPaymentTerm = GetPaymentTerm(entity.dbID)

        objPaymentTerm.ID = entity.dbID
        objPaymentTerm.PICode = entity.dbPICode
        objPaymentTerm.ERPCode = entity.dbERPCode
        objPaymentTerm.INTCode = entity.dbINTCode
        objPaymentTerm.Description = entity.dbDescription
        objPaymentTerm.InvoiceDays = entity.dbInvoiceDays
        objPaymentTerm.IsActive = entity.dbIsActive
        objPaymentTerm.CreatedDate = objBLPaymentTerm.dbCreatedDate
        objPaymentTerm.CreatedUserId = objBLPaymentTerm.dbCreatedUserId
        objPaymentTerm.ModifiedUserId = entity.dbModifiedUserId
        objPaymentTerm.ModifiedDate = entity.dbModifiedDate

        Return DLPaymentTerm.UpdatePaymentTerm(objPaymentTerm)
    End Function

    ''' <summary>
    ''' Reports the outcome as text instead of throwing: "SUCCESS", or the message of any exception
    ''' from the data layer.
    ''' </summary>
    Public Function DeletePaymentTerm(ByVal PaymentTermId As Long) As String
        Try
            DLPaymentTerm.DeletePaymentTerm(PaymentTermId)
            Return "SUCCESS"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function GetPagingPaymentTerm(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLPaymentTerm)

        Dim listPaymentTerm As List(Of BLPaymentTerm)
        Dim fromPageIndex As Integer
        ' The start offset is pages times page size; for example, pageIndex 3 with pageSize 20
        ' skips 60 rows.
        fromPageIndex = pageIndex * pageSize
        ' In VB a Nothing string equals String.Empty, so a missing filter also takes the
        ' unfiltered path.
        If filterCondition = String.Empty Then
            ' Pages the entity query before projecting, then counts the whole table with a second
            ' call.
            listPaymentTerm = GetReadOnlyData(DLPaymentTerm.GetAllPaymentTerm.Skip(fromPageIndex).Take(pageSize)).ToList
            recordCount = DLPaymentTerm.GetAllPaymentTerm.Count
        Else
            ' Uses Dynamic LINQ, so filterCondition is an expression string over the BLPaymentTerm
            ' property names, for example "dbIsActive == true". The count re-runs the same filter
            ' without paging.
            listPaymentTerm = GetReadOnlyData(DLPaymentTerm.GetAllPaymentTerm).Where(filterCondition).Skip(fromPageIndex).Take(pageSize).ToList
            recordCount = GetReadOnlyData(DLPaymentTerm.GetAllPaymentTerm).Where(filterCondition).Count
        End If

        Return listPaymentTerm
    End Function

    Public Function GetPagingPaymentTerm(ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                     ByRef recordCount As Integer, ByVal filterCondition As String,
                                     ByVal Sorting As String) As List(Of BLPaymentTerm)
        Dim listPaymentTerm As List(Of BLPaymentTerm)
        listPaymentTerm = GetReadOnlyData(DLPaymentTerm.GetAllPaymentTerm).ToList

        ' Matches rows whose five searchable values, lower-cased and joined by spaces, contain the
        ' lower-cased filter. For example, "N30", "E1", "I1", "Net 30" and 30 give "n30 e1 i1 net
        ' 30 30", which "Net 3" matches. The four string fields must be non-null or ToLower
        ' throws. A null InvoiceDays contributes an empty string.
        If filterCondition <> String.Empty Then
            listPaymentTerm = (From x In listPaymentTerm
                       Where ((x.dbPICode.ToLower & " " & _
                                      x.dbERPCode.ToLower & " " & _
                                      x.dbINTCode.ToLower & " " & _
                                      x.dbDescription.ToLower) & " " & _
                                  x.dbInvoiceDays.ToString) _
                                   .Contains(filterCondition.ToLower)
                       Select x).ToList
        End If

        ' The count is taken after filtering but before paging, so it is the full match total.
        recordCount = listPaymentTerm.Count
        ' Only these exact strings choose a sort. Anything else, including an empty or Nothing
        ' value, sorts by description ascending. Ascending on the nullable InvoiceDays puts rows
        ' without a value first.
        Select Case Sorting
            Case "dbPICode DESC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbPICode Descending Select x).ToList
            Case "dbPICode ASC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbPICode Select x).ToList

            Case "dbERPCode DESC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbERPCode Descending Select x).ToList
            Case "dbERPCode ASC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbERPCode Select x).ToList

            Case "dbINTCode DESC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbINTCode Descending Select x).ToList
            Case "dbINTCode ASC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbINTCode Select x).ToList

            Case "dbDescription DESC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbDescription Descending Select x).ToList
            Case "dbDescription ASC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbDescription Select x).ToList

            Case "dbInvoiceDays DESC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbInvoiceDays Descending Select x).ToList
            Case "dbInvoiceDays ASC"
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbInvoiceDays Select x).ToList
            Case Else
                listPaymentTerm = (From x In listPaymentTerm Order By x.dbDescription Select x).ToList

        End Select

        ' Skips pageIndex records, not pages, then takes pageSize. With pageIndex 20 and pageSize
        ' 10, rows 21 to 30 of the sorted list are returned.
        Return listPaymentTerm.Skip(pageIndex).Take(pageSize).ToList
    End Function

    ''' <summary>
    ''' Adds the projection to the incoming query, so operators applied afterwards still run against
    ''' the query source.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of PI_PaymentTerm)) As IQueryable(Of BLPaymentTerm)
        Return From a In iqCountry
                                 Select New BLPaymentTerm With {
                         .dbID = a.ID, .dbPICode = a.PICode, .dbERPCode = a.ERPCode, .dbINTCode = a.INTCode,
                         .dbDescription = a.Description,
                         .dbInvoiceDays = a.InvoiceDays,
                         .dbIsActive = a.IsActive,
                         .dbCreatedUserId = a.CreatedUserId,
                         .dbCreatedDate = a.CreatedDate,
                         .dbModifiedUserId = a.ModifiedUserId,
                         .dbModifiedDate = a.ModifiedDate
                         }

    End Function

    ''' <summary>
    ''' Returns Nothing when the data layer yields no row for the ID.
    ''' </summary>
    Public Function GetPaymentTerm(ByVal PaymentTermId As Long) As BLPaymentTerm
        Return (From a In DLPaymentTerm.GetPaymentTerm(PaymentTermId)
                Select New BLPaymentTerm With {
                        .dbID = a.ID, .dbPICode = a.PICode, .dbERPCode = a.ERPCode, .dbINTCode = a.INTCode,
                        .dbDescription = a.Description,
                        .dbInvoiceDays = a.InvoiceDays,
                        .dbIsActive = a.IsActive,
                        .dbCreatedDate = a.CreatedDate,
                        .dbCreatedUserId = a.CreatedUserId,
                        .dbModifiedDate = a.ModifiedDate,
                        .dbModifiedUserId = a.ModifiedUserId
                        }).FirstOrDefault
    End Function

    ''' <summary>
    ''' Passes the three codes and the current record ID straight to the data layer and returns its
    ''' integer result unchanged.
    ''' </summary>
    Public Function CheckDuplicationForPaymentTerm(ByVal PICode As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal PaymentTermId As Integer) As Integer
        Return DLPaymentTerm.CheckDuplicationForPaymentTerm(PICode, ERPCode, INTCode, PaymentTermId)
    End Function

End Class
