' Data access for project attribute records, using the LINQ to SQL context inherited from
' BaseData. Read methods return deferred IQueryable queries that run only when the caller
' enumerates them, and the listing ones sort by Description. Write methods stage a change on a
' context and then call SubmitChanges. UpdateProjectAttribute fetches the stored row through
' GetProjectAttribute, and CheckDuplicationForProjectAttribute gives the count a caller can check
' before saving.
Imports System.Data.Linq.SqlClient

Public Class DLProjectAttributes
    Inherits BaseData

    Public Shared Function GetAllProjectAttributes() As IQueryable(Of DormeVelMastProjectAttribute)

        ' Query data 
        Dim lstprojattr = From a In DataContext.DormeVelMastProjectAttributes
                          Select a
                          Order By a.Description

        Return lstprojattr

    End Function
    ''' <summary>
    ''' The key is read from the entity after SubmitChanges, so a value that the database generates
    ''' and the mapping writes back is the one returned.
    ''' </summary>
    Public Shared Function InsertProjectAttribute(ByVal entityProjectAttribute As DormeVelMastProjectAttribute) As Int64

        Dim dc As BrareVio = DataContext

        dc.DormeVelMastProjectAttributes.InsertOnSubmit(entityProjectAttribute)
        dc.SubmitChanges()

        Return entityProjectAttribute.ProjectAttributeId

    End Function
    Public Shared Function UpdateProjectAttribute(ByVal entityProjectAttribute As DormeVelMastProjectAttribute) As Int64

        ' Create the data context
        Dim dc As BrareVio = DataContext

        ' Get the original item to insert the changes
        Dim original As DormeVelMastProjectAttribute = GetProjectAttribute(entityProjectAttribute.ProjectAttributeId).FirstOrDefault

        ' insert the updates to the item
        dc.DormeVelMastProjectAttributes.Attach(entityProjectAttribute, original)
        ' Attach pairs the edited entity with the stored original, so SubmitChanges writes only
        ' the members whose values differ between the two.
        dc.SubmitChanges()

        ' return the project attribute id
        Return original.ProjectAttributeId

    End Function
    Public Shared Function GetProjectAttribute(ByVal ProjectAttributeId As Int64) As IQueryable(Of DormeVelMastProjectAttribute)
        Dim q = From a In DataContext.DormeVelMastProjectAttributes
                Where a.ProjectAttributeId = ProjectAttributeId
                Select a
        Return q

    End Function
    Public Shared Function DeleteProjectAttribute(ByVal ProjectAttributeId As Int64) As String

        ' Create the data context
        Dim dc As BrareVio = DataContext

        ' Delete the item with Linq query
        Dim original As DormeVelMastProjectAttribute = (From a In dc.DormeVelMastProjectAttributes Where a.ProjectAttributeId = ProjectAttributeId).FirstOrDefault

        Try

            ' Delete the item and submit the change
            dc.DormeVelMastProjectAttributes.DeleteOnSubmit(original)
            dc.SubmitChanges()

            ' The deleted entity stays in memory after the submit, so its key can still be read
            ' and returned as text.
            Return CStr(original.ProjectAttributeId)

        Catch ex As Exception

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' The term is wrapped in % wildcards, so it matches anywhere in Description; for example,
    ''' "cost" matches "Total cost".
    ''' </summary>
    Public Shared Function FilterProjectAttribute(ByVal description As String) As IQueryable(Of DormeVelMastProjectAttribute)

        ' Query data  
        Dim lsprojatrr = From a In DataContext.DormeVelMastProjectAttributes
                         Where SqlMethods.Like(a.Description, "%" + description + "%")
                         Select a
                         Order By a.Description 

        Return lsprojatrr

    End Function
    Public Shared Function CheckDuplicationForProjectAttribute(ByVal description As String, ByVal ProjectAttributeId As Integer) As Integer

        ' An Integer compared with Nothing tests for 0, which means a record not yet saved, so
        ' every row with exactly this Description is counted. For an existing record the record's
        ' own row is left out, so editing id 5 without changing its unique description yields 0
        ' rather than 1.
        If ProjectAttributeId = Nothing Then
            Dim Count = (From a In DataContext.DormeVelMastProjectAttributes Where a.Description = description).Count

            Return Count

        Else
            Dim Count = (From a In DataContext.DormeVelMastProjectAttributes Where a.Description = description And a.ProjectAttributeId <> ProjectAttributeId).Count

            Return Count

        End If

    End Function


End Class
