''' <summary>
''' Reads and writes payment method rows through LINQ to SQL. The read methods build their queries
''' on a new BrareVio, while insert, update and delete use the inherited DataContext and call
''' SubmitChanges immediately. GetPaymentMethod filters GetAllPaymentMethod by ID, and
''' UpdatePaymentMethod relies on it to load the stored row as original values. Returned IQueryables
''' are deferred and only run when enumerated.
''' </summary>
Public Class DLPaymentMethod
    Inherits BaseData
    Public Function GetAllPaymentMethod() As IQueryable(Of PI_PaymentMethod)
        Dim dt As New BrareVio
        Return From a In dt.PI_PaymentMethods Select a
    End Function

    Public Function InsertPaymentMethod(ByVal entityPaymentMethod As PI_PaymentMethod) As Long
        With DataContext
            .PI_PaymentMethods.InsertOnSubmit(entityPaymentMethod)
            .SubmitChanges()
            ' ID is read after SubmitChanges, so a key filled in during the submit is what gets
            ' returned.
            Return entityPaymentMethod.ID
        End With
    End Function
    Public Function UpdatePaymentMethod(ByVal entityPaymentMethod As PI_PaymentMethod) As Long
        With DataContext
            ' The old row comes through GetAllPaymentMethod, which uses a separate BrareVio,
            ' so it can be attached to DataContext as the original values. If no row has this ID,
            ' entityOld is Nothing and the next line throws.
            Dim entityOld As PI_PaymentMethod = GetPaymentMethod(entityPaymentMethod.ID).FirstOrDefault

            ' Whatever CreationDate the caller sent is overwritten with the stored one, so an
            ' update never changes it.
            entityPaymentMethod.CreationDate = entityOld.CreationDate
            ' Attaching with the original lets the context compare both objects and write only the
            ' columns that differ.
            .PI_PaymentMethods.Attach(entityPaymentMethod, entityOld)
            .SubmitChanges()
            Return entityPaymentMethod.ID
        End With
    End Function
    Public Function GetPaymentMethod(ByVal ParseTextId As Long) As IQueryable(Of PI_PaymentMethod)
        Return From a In GetAllPaymentMethod() Where a.ID = ParseTextId
    End Function
    Public Function DeletePaymentMethod(ByVal PaymentMethodId As Long) As Long
        Try
            With DataContext
                Dim entity As PI_PaymentMethod = (From a In .PI_PaymentMethods
                                               Where a.ID = PaymentMethodId
                                               Select a).FirstOrDefault
                ' When no row matches, entity is Nothing at this point.
                .PI_PaymentMethods.DeleteOnSubmit(entity)
                .SubmitChanges()
                Return entity.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Function CheckDuplicatePaymentMethod(ByVal PICode As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal p_strDescription As String, ByVal PaymentMethodId As Integer) As Boolean
        Dim dt As New BrareVio
        Dim iCount As Integer
        ' Zero means a new record, so every row is checked; otherwise the record's own row is
        ' excluded, so saving ID 5 unchanged does not match itself.
        If PaymentMethodId = 0 Then
            ' A match on any one of the three codes counts as a duplicate.
            iCount = (From a In dt.PI_PaymentMethods
                      Where a.PICode = PICode OrElse a.ERPCode = ERPCode OrElse a.INTCode = INTCode
                      Select a).Count
        Else
            iCount = (From a In dt.PI_PaymentMethods
                      Where a.ID <> PaymentMethodId AndAlso (a.PICode = PICode OrElse a.ERPCode = ERPCode OrElse a.INTCode = INTCode)
                      Select a).Count
        End If
        If iCount > 0 Then Return True
        Return False
    End Function

    Public Function GetPaymentByINTCode(ByVal INTCode As String) As Long?
        Dim dt As New BrareVio
        Dim iPaymentMethodId As Long?
        ' In VB, Nothing compares equal to "", so both skip the query and return Nothing.
        If INTCode <> "" Then
            ' ID is a non-nullable Long here, so no match yields 0 rather than Nothing.
            iPaymentMethodId = (From a In dt.PI_PaymentMethods
                                Where a.INTCode = INTCode
                                Select a.ID).FirstOrDefault
            Return iPaymentMethodId
        Else : Return iPaymentMethodId
        End If
    End Function
End Class
