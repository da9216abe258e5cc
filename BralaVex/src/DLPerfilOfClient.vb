' Data access for perfil-of-client rows through the DataContext inherited from BaseData. It
' follows the same pattern: a list ordered by description, lookup by id, substring filtering and a
' duplicate count. Insert, update and delete each submit at once. Update loads the stored row
' through GetPerfilOfClient and attaches the incoming entity against it.
Imports System.Linq
Imports System.Data.Linq.SqlClient

Public Class DLPerfilofClient
    Inherits BaseData

    'Retriving all the Perfil_Of_Client's ordered by Description
    Public Shared Function GetAllPerfilOfClients() As System.Linq.IQueryable(Of DormeVelMastPerfilOfClient)
        Return (From A In DataContext.DormeVelMastPerfilOfClients _
                Select A Order By A.Description)
    End Function
    'Inserting the PerfilOfClients
    Public Shared Function InsertPerfilOfClients(ByVal entityPerfilofClient As DormeVelMastPerfilOfClient) As Long
        With DataContext
            .DormeVelMastPerfilOfClients.InsertOnSubmit(entityPerfilofClient)
            .SubmitChanges()
            ' Read after SubmitChanges, so any key the database generates is already on the
            ' entity.
            Return entityPerfilofClient.PerfilOfClientId
        End With
    End Function
    'Updating the PerfilOfClient's based on Base_Data by using PerfilOfClientId
    Public Shared Function UpdatePerfilOfClients(ByVal entityPerfilofClient As DormeVelMastPerfilOfClient) As Long
        With DataContext
            Dim b = (From A In GetPerfilOfClient(entityPerfilofClient.PerfilOfClientId)).FirstOrDefault()
            ' Passing b as the original marks the entity as modified, so only the changed columns
            ' are written.
            .DormeVelMastPerfilOfClients.Attach(entityPerfilofClient, b)
            .SubmitChanges()
            Return b.PerfilOfClientId
        End With
    End Function
    'Getting the PerfilOfClients's based on Base_Data using PerfilOfClientId
    Public Shared Function GetPerfilOfClient(ByVal perfilofClientid As Long) As System.Linq.IQueryable(Of DormeVelMastPerfilOfClient)
        Return (From A In DataContext.DormeVelMastPerfilOfClients Where A.PerfilOfClientId = perfilofClientid Select A)
    End Function
    'Deleting the PerfilOfClients's based on base_data using PerfilOfClientId
    Public Shared Function DeletePerfilOfClients(ByVal perfilofClientId As Long) As String
        Try
            With DataContext
               Dim b = (From c In DataContext.DormeVelMastPerfilOfClients Where c.PerfilOfClientId = perfilofClientId Select c).FirstOrDefault()
                .DormeVelMastPerfilOfClients.DeleteOnSubmit(b)
                .SubmitChanges()
                ' The Long id is converted to a String for the return value.
                Return b.PerfilOfClientId
            End With
        Catch ex As Exception
            Throw ex
        End Try


    End Function
    'Filtering the PerfilOfClients's based on Description
    Public Shared Function FilteredPerfilofClients(ByVal description As String) As System.Linq.IQueryable(Of DormeVelMastPerfilOfClient)
        ' The surrounding % signs turn the filter into a contains match, ordered by description as
        ' in GetAllPerfilOfClients.
        Return (From A In DataContext.DormeVelMastPerfilOfClients Where SqlMethods.Like(A.Description, "%" + description + "%") Select A Order By A.Description)
    End Function
    'Checking the Duplication of the PerfilOfClients's by using Description
    Public Shared Function CheckDuplicationForPerfilOfClients(ByVal description As String, ByVal perfilofClientId As Integer) As Integer
        ' An id of 0 means a record that has not been saved, so every row with this description
        ' counts. For example, if rows 3 and 7 both hold "Retail", id 0 gives 2.
        If perfilofClientId = 0 Then
            Return (From A In DataContext.DormeVelMastPerfilOfClients Where A.Description = description).Count
        Else
            ' An existing record excludes itself, so checking "Retail" for id 3 gives 1, because
            ' row 7 is still counted.
            Return (From A In DataContext.DormeVelMastPerfilOfClients Where A.Description = description And A.PerfilOfClientId <> perfilofClientId).Count
        End If
    End Function
End Class
