''' <summary>
''' Updates a scheduled inspection row and three related rows: the project object's NaturezaId, the
''' project's PIServiceTypeID and the project service's ServiceId. Each method opens its own new
''' BrareVio context and submits before returning. UpdateInspection copies only the fields the
''' caller supplied onto the stored row. The other three methods write only when their id argument
''' is positive; otherwise they return True without touching the database. Those three find their
''' target row through keys carried on the passed DormeVelAgendamentor, so that object must hold
''' ProjectObjectId, ProjectId or ProjectServiceId respectively.
''' </summary>
Public Class DLMassUpdate : Inherits BaseData


    Public Shared Function UpdateInspection(ByVal inspectionData As DormeVelAgendamentor,
                                            ByVal installationType As Integer,
                                            ByVal productId As Integer,
                                            ByVal checklistId As Integer) As DormeVelAgendamentor
        ' A fresh context means the loaded row is tracked here only, and this save is separate
        ' from the inherited DataContext.
        Dim _DataContext As New BrareVio

        Try

            Dim _CHinspectionCatalog As DormeVelAgendamentor
            _CHinspectionCatalog = (From a In _DataContext.DormeVelAgendamentors Where a.AgendamentorId = inspectionData.AgendamentorId).FirstOrDefault

            _CHinspectionCatalog.AgendamentorId = inspectionData.AgendamentorId

            ' A Nothing field means the stored value is kept, so callers can send a partial
            ' object.
            If inspectionData.ScheduleDate IsNot Nothing Then _CHinspectionCatalog.ScheduleDate = inspectionData.ScheduleDate
            If inspectionData.StartTime IsNot Nothing Then _CHinspectionCatalog.StartTime = inspectionData.StartTime
            ' VB And evaluates both sides, and for a Nothing TechnicoId the comparison yields
            ' Nothing, which makes the whole test False. A Nothing, zero or negative id therefore
            ' keeps the stored technician; for example, TechnicoId = 0 skips the assignment.
            If inspectionData.TechnicoId IsNot Nothing And inspectionData.TechnicoId > 0 Then _CHinspectionCatalog.TechnicoId = inspectionData.TechnicoId
            If inspectionData.ID_PI_RequestType IsNot Nothing And inspectionData.ID_PI_RequestType > 0 Then _CHinspectionCatalog.ID_PI_RequestType = inspectionData.ID_PI_RequestType
            ' A Nothing InspectionType keeps the stored R/N flag.
            If inspectionData.InspectionType IsNot Nothing Then _CHinspectionCatalog.InspectionType = inspectionData.InspectionType

            ' One submit writes every field changed above in a single call.
            _DataContext.SubmitChanges()

            Return _CHinspectionCatalog

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function UpdateInstallationType(ByVal AgendamentorData As DormeVelAgendamentor,
                                                  ByVal InstallationType As Integer) As Boolean
        Dim _DataContext As New BrareVio
        ' An InstallationType of zero or less skips the write but still returns True.
        If InstallationType > 0 Then
            Dim ProjectObject As DormeVelProjectObject = (From a In _DataContext.DormeVelProjectObjects Where a.ProjectObjectId = AgendamentorData.ProjectObjectId).FirstOrDefault
            ProjectObject.NaturezaId = InstallationType
            _DataContext.SubmitChanges()
        End If
        Return True
    End Function
    Public Shared Function UpdateProduct(ByVal AgendamentorData As DormeVelAgendamentor,
                                         ByVal ProductId As Integer) As Boolean

        Dim _DataContext As New BrareVio
        If ProductId > 0 Then
            ' The project row is chosen by the ProjectId carried on the scheduling record, not by
            ' the product.
            Dim ProjectBasic As DormeVelProjectBasic = (From a In _DataContext.DormeVelProjectBasics Where a.ProjectId = AgendamentorData.ProjectId).FirstOrDefault
            ProjectBasic.PIServiceTypeID = ProductId
            _DataContext.SubmitChanges()
        End If

        Return True
    End Function
    Public Shared Function UpdateChecklist(ByVal AgendamentorData As DormeVelAgendamentor,
                                           ByVal ChecklistId As Integer) As Boolean

        Dim _DataContext As New BrareVio
        If ChecklistId > 0 Then
            ' The project service row is matched on the scheduling record's ProjectServiceId.
            Dim ProjectService As DormeVelProjectService = (From a In _DataContext.DormeVelProjectServices Where a.ProjectServiceId = AgendamentorData.ProjectServiceId).FirstOrDefault
            ProjectService.ServiceId = ChecklistId
            _DataContext.SubmitChanges()
        End If

        Return True
    End Function
End Class
