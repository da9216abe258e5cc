Imports BralaVex

Partial Public Class BLEntidadesInspection

    ''' <summary>
    ''' The entities linked to a project (PI_ProjectEntities), with their type and the project
    ''' code, as a query the paging applies its filter to.
    ''' </summary>
    Private Function GetAllEntidadesInspection(ByVal pProjectID As Long) As IQueryable(Of BLEntidadesInspection)
        Dim db As New BrareVio
        Return From PE In db.PI_ProjectEntities
               Where PE.ProjectId_DormeVelProjectBasics = pProjectID
               Order By PE.PI_Entity.Name
               Select New BLEntidadesInspection With {
                   .ProjectEntityId = PE.ID,
                   .ProjectID = PE.ProjectId_DormeVelProjectBasics,
                   .ProjectObjectId = PE.ProjectObjectId_DormeVelProjectObjects,
                   .ProjectCode = PE.DormeVelProjectBasic.ProjectCode,
                   .EntityID = PE.ID_PI_Entity,
                   .EntityName = PE.PI_Entity.Name,
                   .EntityNIF = PE.PI_Entity.NIF,
                   .ID_PI_EntityType = PE.PI_Entity.ID_PI_EntityType,
                   .EntityType = PE.PI_Entity.PI_EntityType.Description}
    End Function

End Class
