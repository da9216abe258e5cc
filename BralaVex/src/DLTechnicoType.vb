' Reads and writes rows of the technico type table through the DataContext inherited from
' BaseData. Each insert, update or delete calls SubmitChanges at once. Update first loads the
' stored row through GetTechnicoType. CheckDuplicationForTechnicoTypes returns a count that a
' caller can test before saving.
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports System.Web

''' <summary>
''' Data access for the DormeVelMastTechnicoTypes table. Queries return IQueryable, so they run
''' against DataContext only when enumerated.
''' </summary>
Public Class DLTechnicoType
    Inherits BaseData

#Region "Get Technyco Types"
    ''' GetAllTechnicoTypes()> Gets all Technico Types 
    Public Shared Function GetAllTechnicoTypes() As IQueryable(Of DormeVelMastTechnicoType)
        Dim entities = From a In DataContext.DormeVelMastTechnicoTypes Select a
        Return entities.OrderBy(Function(a) a.Description)
    End Function
    ''' <summary>
    ''' Returns the key of whichever row the database yields first; the query has no OrderBy, so
    ''' this code does not fix which row that is.
    ''' </summary>
    Public Shared Function GetTechnicoTypesID() As Integer
        Try
            Dim entities = From a In DataContext.DormeVelMastTechnicoTypes Select a
            ' On an empty table FirstOrDefault gives Nothing and the function returns 0.
            Dim firstEntity = entities.FirstOrDefault
            If firstEntity Is Nothing Then Return 0
            Return firstEntity.TechnicoTypeId
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Insert Update and Delete"
    Public Shared Function InsertTechnicoType(ByVal entitytechnico As DormeVelMastTechnicoType) As Long
        With DataContext
            .DormeVelMastTechnicoTypes.InsertOnSubmit(entitytechnico)
            .SubmitChanges()
        End With
        ' If the key is generated by the database, SubmitChanges writes it back into the entity,
        ' so this returns the new row's key.
        Return entitytechnico.TechnicoTypeId
    End Function
    Public Shared Function UpdateTechnicoType(ByVal entitytechnico As DormeVelMastTechnicoType) As Long
        Dim oldEntity As DormeVelMastTechnicoType
        With DataContext
            ' The stored row gives the original values, and Attach pairs it with the incoming
            ' entity so SubmitChanges can work out which columns changed.
            oldEntity = GetTechnicoType(entitytechnico.TechnicoTypeId).FirstOrDefault()
            .DormeVelMastTechnicoTypes.Attach(entitytechnico, oldEntity)
            .SubmitChanges()
        End With
        Return oldEntity.TechnicoTypeId
    End Function
    Public Shared Function GetTechnicoType(ByVal TechnicoTypeId As Long) As IQueryable(Of DormeVelMastTechnicoType)
        Dim entities = From a In DataContext.DormeVelMastTechnicoTypes Where a.TechnicoTypeId = TechnicoTypeId Select a
        Return entities
    End Function
    Public Shared Function DeleteTechnicoType(ByVal technicotypeId As Long) As String
        Try
            With DataContext
                ' A missing id leaves objTechnicoType Nothing, so DeleteOnSubmit fails and the
                ' exception reaches the caller.
                Dim objTechnicoType As DormeVelMastTechnicoType = (From a In .DormeVelMastTechnicoTypes Where a.TechnicoTypeId = technicotypeId Select a).FirstOrDefault()
                .DormeVelMastTechnicoTypes.DeleteOnSubmit(objTechnicoType)
                .SubmitChanges()

                Return objTechnicoType.TechnicoTypeId
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Filters and sortings "
    Public Shared Function FilterTechnicoType(ByVal description As String) As IQueryable(Of DormeVelMastTechnicoType)

        ' The text is wrapped in % for a contains match, so "pump" matches "Heat pump". Any % or _
        ' in the input also act as wildcards, and an empty string matches every non-null
        ' description.
        Dim entities = (From a In DataContext.DormeVelMastTechnicoTypes Where SqlMethods.Like(a.Description, "%" & description & "%") Select a).Select(Function(a) a)
        Return entities.OrderBy(Function(a) a.Description)
    End Function
    'Checking Duplication
    Public Shared Function CheckDuplicationForTechnicoTypes(ByVal description As String, ByVal technicotypeId As Integer) As Integer
        ' Zero marks an unsaved record, so every row with this description counts. For a saved
        ' record its own row is excluded, so editing id 5 whose description only row 5 uses gives
        ' 0.
        If technicotypeId = 0 Then
            Dim entities = (From a In DataContext.DormeVelMastTechnicoTypes Where a.Description = description Select a)
            Return entities.Count
        Else
            Dim entities = (From a In DataContext.DormeVelMastTechnicoTypes Where a.Description = description And a.TechnicoTypeId <> technicotypeId Select a)
            Return entities.Count
        End If
    End Function
#End Region

End Class
