' Shared helpers that read and write project-object attribute values through LINQ to SQL. Inserts
' and deletes go through the inherited DataContext and submit at once. Reads create their own
' BrareVio context and return deferred queries that run only when enumerated.
Imports System.Linq
Imports System.Linq.Dynamic
Public Class DLProjectObjectAttributes
    Inherits BaseData
    Public Shared Function InsertProjectObjectAttributeValue(ByVal entityProjectObjects As List(Of DormeVelProjectObjectAttribute)) As List(Of DormeVelProjectObjectAttribute)
        Dim db As BrareVio = DataContext
        db.DormeVelProjectObjectAttributes.InsertAllOnSubmit(entityProjectObjects)
        db.SubmitChanges()
        Return entityProjectObjects
    End Function

    Public Shared Function GetGOAttributesandValues() As IQueryable
        Dim db As New BrareVio
        Dim Query = From a In db.DormeVelMastGoAttributes
                   Order By a.Description
                   Select a

        Return Query

    End Function

    ''' <summary>
    ''' This reads CH_dvProjectObjectAttributes, not the DormeVelProjectObjectAttributes table that
    ''' the insert and delete methods write.
    ''' </summary>
    Public Shared Function GetAttributeValues(ByVal ProjectObjectId As Integer) As IQueryable(Of CH_dvProjectObjectAttribute)
        Dim db As New BrareVio
        Dim query = From a In db.CH_dvProjectObjectAttributes
                     Where a.ProjectObjectId = ProjectObjectId
                     Select a
        Return query
    End Function

    Public Shared Function DeleteAttributevalues(ByVal ProjectObjectid As Integer) As Integer
        Dim db As BrareVio = DataContext
        ' ToList runs the query first, so DeleteAllOnSubmit gets a fixed set of rows. If no rows
        ' match, nothing is deleted and the passed ID is still returned.
        Dim ProjectAttributeValues = (From a In db.DormeVelProjectObjectAttributes Where a.ProjectObjectId = ProjectObjectid Select a).ToList

        db.DormeVelProjectObjectAttributes.DeleteAllOnSubmit(ProjectAttributeValues)
        db.SubmitChanges()
        Return ProjectObjectid
    End Function

End Class
