' Provides data access for tax rate records through the dataContext inherited from BaseData. Reads
' return deferred IQueryable results. Inserts, updates and deletes each call SubmitChanges
' immediately. UpdateTaxRate loads the stored row through GetTaxRate before it attaches the edited
' copy, so both calls work on the same context.
Imports System
Imports TELTATRA.Common
Imports System.Linq.Dynamic
Imports System.Linq.Expressions
Imports System.Web

Public Class DLTaxRate
    Inherits BaseData

    ''' <summary>
    ''' The rows are ordered by Description, and nothing is fetched until the result is enumerated.
    ''' </summary>
    Public Shared Function GetAllTaxRate() As IQueryable(Of PI_TaxRate)
        Dim dataClientCol = (From a In dataContext.PI_TaxRates
                                  Select a).OrderBy(Function(a) a.Description)
        Return dataClientCol
    End Function

    Public Shared Function InsertTaxRate(ByVal entityClient As PI_TaxRate) As Int64
        With dataContext
            .PI_TaxRates.InsertOnSubmit(entityClient)
            .SubmitChanges()
            Return entityClient.ID
        End With
    End Function


    Public Shared Function UpdateTaxRate(ByVal entityClient As PI_TaxRate) As Int64
        With dataContext
            Dim entityClientOriginal = GetTaxRate(entityClient.ID).FirstOrDefault
            ' Attaching with the loaded original lets the context detect the changed columns and
            ' update only those.
            .PI_TaxRates.Attach(entityClient, entityClientOriginal)
            .SubmitChanges()
            Return entityClientOriginal.ID
        End With
    End Function


    Public Shared Function DeleteTaxRate(ByVal TaxRateID As Int64) As String
        Try
            With dataContext
                Dim entityClientDetail = (From a In .PI_TaxRates
                                          Where a.ID = TaxRateID
                                          Select a).FirstOrDefault
                .PI_TaxRates.DeleteOnSubmit(entityClientDetail)
                .SubmitChanges()
                ' The numeric ID is converted to the String return type.
                Return entityClientDetail.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetTaxRate(ByVal TaxRateID As Int64) As IQueryable(Of PI_TaxRate)
        Dim dataClientCol = From a In dataContext.PI_TaxRates
                            Where a.ID = TaxRateID
                            Select a
        Return dataClientCol
    End Function

    ''' <summary>
    ''' A match on either ERPCode or INTCode counts as a duplicate. A TaxRateID of 0 checks all
    ''' rows; any other value excludes that row. For example, if ID 3 holds ERPCode A and ID 4 holds
    ''' INTCode B, checking A and B for ID 3 returns 1, from ID 4.
    ''' </summary>
    Public Shared Function CheckDuplicationForTaxRate(ByVal ERPCode As String, ByVal INTCode As String, ByVal TaxRateID As Int32) As Integer
        With dataContext
            Dim count As Integer
            If TaxRateID = 0 Then
                count = (From a In .PI_TaxRates
                        Where a.ERPCode = ERPCode Or a.INTCode = INTCode).Count
            Else
                count = (From a In .PI_TaxRates
                        Where a.ID <> CType(TaxRateID, Int64) _
                            And (a.ERPCode = ERPCode Or a.INTCode = INTCode)
                         Select a).Count
            End If

            Return count
        End With
    End Function

End Class
