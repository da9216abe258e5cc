' Data access for PI_EACReferenceValue rows, keyed by ID and linked to an economic activity
' through ID_PI_EconomicActivities. The lookups return LINQ queries on the shared DataContext.
' Insert and update submit through that same context. The delete function and the duplicate check
' create their own BrareVio contexts. A delete is refused while any PI_Entity still uses the
' activity.
Imports System.Data.Linq.SqlClient
Public Class DLEACReferenceValue
    Inherits BaseData

#Region " Public Functions "
    Public Shared Function GetAllEACReferenceValue() As IQueryable(Of PI_EACReferenceValue)
        ' Rows come back grouped by their economic activity id.
        Dim EACReferenceValue = From c In DataContext.PI_EACReferenceValues _
                 Order By c.ID_PI_EconomicActivities _
                 Select c
        Return EACReferenceValue

    End Function

    Public Shared Function GetEACReferenceValue(ByVal pId As Long) As IQueryable(Of PI_EACReferenceValue)
        Dim EACReferenceValue = From c In DataContext.PI_EACReferenceValues _
                     Where c.ID = pId _
                     Select c
        Return EACReferenceValue
    End Function

    Public Shared Function InsertEACReferenceValue(ByVal pEntity As PI_EACReferenceValue) As Long
        With DataContext
            .PI_EACReferenceValues.InsertOnSubmit(pEntity)
            .SubmitChanges()
            Return pEntity.ID
        End With
    End Function

    Public Shared Function UpdateEACReferenceValue(ByVal pEntity As PI_EACReferenceValue) As Long
        With DataContext
            ' The stored row is loaded and passed to Attach as the original, so only the changed
            ' properties are written.
            Dim EACReferenceValue = GetEACReferenceValue(pEntity.ID).FirstOrDefault
            .PI_EACReferenceValues.Attach(pEntity, EACReferenceValue)
            .SubmitChanges()
            Return pEntity.ID
        End With
    End Function

    ''' <summary>
    ''' Entity usage is counted on a separate BrareVio before the lookup, and count is then
    ''' folded into the filter. While any entity has this activity as principal or secondary, no row
    ''' matches and nothing is deleted.
    ''' </summary>
    Public Shared Function DeleteEACReferenceValue(ByVal pId As Long, ByVal pEconomicActivityId As Long) As Long
        Dim context As BrareVio = DataContext
        ' The usage count runs on this new context, not on the shared one that performs the
        ' delete.
        Dim entityContext As BrareVio = New BrareVio
        Dim count As Integer = 0
        Try
            ' Count runs the query at once. The secondary activity is nullable, so it is checked
            ' for Nothing before it is compared.
            count = (From c In entityContext.PI_Entities _
            Where c.ID_PI_EconomicActivity_CAEPrincipal = pEconomicActivityId Or (c.ID_PI_EconomicActivity_CAESecondary IsNot Nothing AndAlso c.ID_PI_EconomicActivity_CAESecondary = pEconomicActivityId)).Count
            With context
                ' The local count becomes a constant in the filter. If count is 3, the condition
                ' is false for every row and FirstOrDefault returns Nothing.
                Dim EACReferenceValue As PI_EACReferenceValue = (From c In .PI_EACReferenceValues _
                           Where c.ID = pId And count = 0).FirstOrDefault
                ' A return of 0 can mean either that pId does not exist or that the activity is
                ' still in use.
                If EACReferenceValue Is Nothing Then
                    Return 0
                End If
                .PI_EACReferenceValues.DeleteOnSubmit(EACReferenceValue)
                .SubmitChanges()
                Return EACReferenceValue.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' value is matched against ID_PI_EconomicActivities, and ecnomicActivitiesId against the row
    ''' ID.
    ''' </summary>
    Public Shared Function CheckDuplicationForEACReferenceValue(ByVal value As Int64, ByVal ecnomicActivitiesId As Int64) As Integer
        Dim dataCntx As BrareVio = New BrareVio

        ' With value 12 and ecnomicActivitiesId 4, the count covers rows for activity 12 except
        ' row 4. A 0 counts every row for the activity, which fits a row not yet saved.
        If ecnomicActivitiesId = 0 Then
            Return (From c In dataCntx.PI_EACReferenceValues Where c.ID_PI_EconomicActivities = value Select c).Count
        Else
            Return (From c In dataCntx.PI_EACReferenceValues Where c.ID_PI_EconomicActivities = value And c.ID <> ecnomicActivitiesId Select c).Count
        End If
    End Function
#End Region

End Class
