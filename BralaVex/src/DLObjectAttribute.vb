' Data access for object attribute rows through the DataContext inherited from BaseData. It lists
' rows by description, looks one up by id, filters by a description substring and counts
' description duplicates. Insert, update and delete each call SubmitChanges at once. Update and
' delete first load the stored row by id, and update hands that row to Attach as the original
' state of the incoming entity.
Imports System.Linq
Imports System.Data.Linq.SqlClient

Public Class DLObjectAttribute
    Inherits BaseData

    Public Shared Function GetAllObjectAttributes() As System.Linq.IQueryable(Of DormeVelMastObjectAttribute)
        Return (From A In DataContext.DormeVelMastObjectAttributes _
               Select A Order By A.Description)
    End Function

    Public Shared Function InsertObjectAttribute(ByVal entityObjectAttribute As DormeVelMastObjectAttribute) As Long
        With DataContext
            .DormeVelMastObjectAttributes.InsertOnSubmit(entityObjectAttribute)
            .SubmitChanges()
            ' The id is read after SubmitChanges, so a key the database generates has already been
            ' written back into the entity.
            Return entityObjectAttribute.ObjectAttributeId
        End With
    End Function

    Public Shared Function UpdateObjectAttribute(ByVal entityObjectAttribute As DormeVelMastObjectAttribute) As Long
        With DataContext
            ' This reuses GetObjectAttribute's query, and FirstOrDefault gives the stored row that
            ' serves as the original state for Attach.
            Dim b = (From A In GetObjectAttribute(entityObjectAttribute.ObjectAttributeId)).FirstOrDefault()
            ' Attach with an original marks the entity as modified, so SubmitChanges updates the
            ' columns that differ from b.
            .DormeVelMastObjectAttributes.Attach(entityObjectAttribute, b)
            .SubmitChanges()
            Return b.ObjectAttributeId
        End With
    End Function
    'Retriving the ObjectAttribute's based on Getting id
    Public Shared Function GetObjectAttribute(ByVal ObjectAttributeId As Long) As System.Linq.IQueryable(Of DormeVelMastObjectAttribute)
        Return (From A In DataContext.DormeVelMastObjectAttributes Where A.ObjectAttributeId = ObjectAttributeId Select A)
    End Function
    'Deleting the ObjectAttribute's by using ObjectAttributeId
    Public Shared Function DeleteObjectAttribute(ByVal ObjectAttributeId As Long) As String
        Try
            With DataContext
                Dim b = (From c In DataContext.DormeVelMastObjectAttributes Where c.ObjectAttributeId = ObjectAttributeId Select c).FirstOrDefault()
                .DormeVelMastObjectAttributes.DeleteOnSubmit(b)
                .SubmitChanges()
                ' The Long id is returned as text, so deleting row 42 returns "42".
                Return b.ObjectAttributeId
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'Filtering the ObjectAttribute's based on description
    Public Shared Function FilterObjectAttribute(ByVal description As String) As System.Linq.IQueryable(Of DormeVelMastObjectAttribute)
        ' Wrapping the text in % makes a substring match in SQL, so "ab" becomes "%ab%" and
        ' matches "cab" and "abc".
        Return (From A In DataContext.DormeVelMastObjectAttributes Where SqlMethods.Like(A.Description, "%" + description + "%") Select A Order By A.Description)
    End Function
    'Checking the Duplication of the ObjectAttribute's based on Description
    Public Shared Function CheckDuplicationForObjectAttribute(ByVal Description As String, ByVal ObjectAttributeId As Long) As Integer
        ' The row being edited is left out of the count, so a result above zero means another row
        ' already uses this description. For example, if only row 5 holds "Red", checking "Red"
        ' for id 5 gives 0.
        Return (From A In DataContext.DormeVelMastObjectAttributes Where A.Description = Description And A.ObjectAttributeId <> ObjectAttributeId).Count

    End Function
End Class
