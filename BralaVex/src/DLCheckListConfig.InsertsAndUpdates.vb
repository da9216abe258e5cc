' Inserts and updates rows of PI_ChecklistConfigurations through LINQ to SQL data contexts. Both
' insert methods give the row a temporary SortOrder and a per-service-type UniqueCode, plus a
' TemplateUniqueCode when the service type is a template. They submit, set SortOrder to the
' generated ID, submit again, and then call RegenerateParentIDs. The update methods load the
' stored row, copy the fields they protect onto the caller's object, and attach it against the
' stored row so that changes are computed from the differences. UpdateHaschildSettings runs after
' an insert (unless suppressed) and after UpdateConfiqurationList, and always before
' RegenerateParentIDs.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Partial Public Class DLCheckListConfig
    Inherits BaseData

    ''' <summary>
    ''' Inserts the caller's entity and returns its database-generated ID. The entity's SortOrder,
    ''' UniqueCode, TemplateUniqueCode and CreationDate are overwritten here.
    ''' </summary>
    Public Shared Function InsertConfiqurationList(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration, Optional ByVal p_NeglectHasChildProcess As Boolean = False) As Long

        Dim _dbDataContext As New BrareVio
        If _dbDataContext.PI_ChecklistConfigurations.Count > 0 Then
            pServiceConfiqAttribute.SortOrder = _dbDataContext.PI_ChecklistConfigurations.Max(Function(a) a.ID) + 1
        Else
            pServiceConfiqAttribute.SortOrder = 1
        End If
        ' UniqueCode counts up within the row's service type. If that type holds codes 1 to 3, the
        ' new row gets 4. If it has no rows, Max yields Nothing, which becomes 0, so the code is
        ' 1.
        pServiceConfiqAttribute.UniqueCode = _dbDataContext.PI_ChecklistConfigurations.Where(Function(w) w.ServiceTypeID_DormeVelMastServiceType = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Max(Function(s) s.UniqueCode).GetValueOrDefault(0) + 1
        Dim l_TemplateUniqueCode As Integer? = Nothing
        ' FirstOrDefault gives False when the service type is missing or IsTemplate is null, so
        ' TemplateUniqueCode stays Nothing for non-template types.
        If _dbDataContext.DormeVelMastserviceTypes.Where(Function(a) a.ServiceTypeId = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Select(Function(a) a.IsTemplate.GetValueOrDefault(False)).FirstOrDefault Then
            l_TemplateUniqueCode = _dbDataContext.PI_ChecklistConfigurations.Where(Function(w) w.ServiceTypeID_DormeVelMastServiceType = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Max(Function(s) s.TemplateUniqueCode).GetValueOrDefault(0) + 1
        End If
        pServiceConfiqAttribute.TemplateUniqueCode = l_TemplateUniqueCode
        pServiceConfiqAttribute.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        _dbDataContext.PI_ChecklistConfigurations.InsertOnSubmit(pServiceConfiqAttribute)
        ' The first submit makes the database assign ID, which the following steps depend on.
        _dbDataContext.SubmitChanges()

        ' SortOrder is reset to the row's own ID, so the new row sorts after every row created
        ' before it. This needs a second submit.
        pServiceConfiqAttribute.SortOrder = pServiceConfiqAttribute.ID
        _dbDataContext.SubmitChanges()
        ' Passing True for p_NeglectHasChildProcess leaves the HasChild flags of the parent and of
        ' this row untouched.
        If Not p_NeglectHasChildProcess Then
            UpdateHaschildSettings(pServiceConfiqAttribute)
        End If

        ' Runs only after both submits, so RegenerateParentIDs sees the committed row and its ID.
        RegenerateParentIDs(pServiceConfiqAttribute.ID)

        Return pServiceConfiqAttribute.ID

    End Function

    ''' <summary>
    ''' Same insert sequence as InsertConfiqurationList, except that UpdateHaschildSettings is never
    ''' called. When NewCheckList is False, the caller's UniqueCode and TemplateUniqueCode are kept
    ''' instead of being generated.
    ''' </summary>
    Public Shared Function InsertChecklistConfiguration(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration, Optional ByVal NewCheckList As Boolean = True) As Long

        Dim _dbDataContext As New BrareVio
        If _dbDataContext.PI_ChecklistConfigurations.Count > 0 Then
            pServiceConfiqAttribute.SortOrder = _dbDataContext.PI_ChecklistConfigurations.Max(Function(a) a.ID) + 1
        Else
            pServiceConfiqAttribute.SortOrder = 1
        End If
        If NewCheckList Then
            pServiceConfiqAttribute.UniqueCode = _dbDataContext.PI_ChecklistConfigurations.Where(Function(w) w.ServiceTypeID_DormeVelMastServiceType = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Max(Function(s) s.UniqueCode).GetValueOrDefault(0) + 1
            Dim l_TemplateUniqueCode As Integer? = Nothing
            If _dbDataContext.DormeVelMastserviceTypes.Where(Function(a) a.ServiceTypeId = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Select(Function(a) a.IsTemplate.GetValueOrDefault(False)).FirstOrDefault Then
                l_TemplateUniqueCode = _dbDataContext.PI_ChecklistConfigurations.Where(Function(w) w.ServiceTypeID_DormeVelMastServiceType = pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType).Max(Function(s) s.TemplateUniqueCode).GetValueOrDefault(0) + 1
            End If
            pServiceConfiqAttribute.TemplateUniqueCode = l_TemplateUniqueCode
        End If
        pServiceConfiqAttribute.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        _dbDataContext.PI_ChecklistConfigurations.InsertOnSubmit(pServiceConfiqAttribute)
        _dbDataContext.SubmitChanges()

        pServiceConfiqAttribute.SortOrder = pServiceConfiqAttribute.ID
        _dbDataContext.SubmitChanges()

        RegenerateParentIDs(pServiceConfiqAttribute.ID)

        Return pServiceConfiqAttribute.ID

    End Function

    ''' <summary>
    ''' Rewrites the row with its stored values except that Alert_Image_Url is cleared and
    ''' ModifiedDate is refreshed. Properties not copied below, such as AlternateText,
    ''' DynamicFieldMapping and Pre_AttachedImage, keep whatever the caller supplied.
    ''' </summary>
    Public Shared Function UpdateChecklistConfigAlterImage(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration) As Boolean

        Dim _dbDataContext As BrareVio = BaseData.DataContext

        ' The stored row comes from GetConfiqurationList called with 0 and the caller's ID, and
        ' its first result is used as the original for Attach.
        Dim _ChecklistConfig As BralaVex.PI_ChecklistConfiguration = GetConfiqurationList(0, CInt(pServiceConfiqAttribute.ID)).FirstOrDefault

        pServiceConfiqAttribute.ID = _ChecklistConfig.ID
        pServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType = _ChecklistConfig.ServiceTypeID_DormeVelMastServiceType
        pServiceConfiqAttribute.TypeID_PI_TblMastTypes = _ChecklistConfig.TypeID_PI_TblMastTypes
        pServiceConfiqAttribute.ParentId = _ChecklistConfig.ParentId
        pServiceConfiqAttribute.Alert_Image_Url = Nothing
        pServiceConfiqAttribute.Type = _ChecklistConfig.Type
        pServiceConfiqAttribute.ScaleID_PI_tblMastScale = _ChecklistConfig.ScaleID_PI_tblMastScale
        pServiceConfiqAttribute.MoveTo = _ChecklistConfig.MoveTo
        pServiceConfiqAttribute.IsActive = _ChecklistConfig.IsActive
        pServiceConfiqAttribute.IsMultiLineObservation = _ChecklistConfig.IsMultiLineObservation
        pServiceConfiqAttribute.tmpExistingMoveToID = _ChecklistConfig.tmpExistingMoveToID
        pServiceConfiqAttribute.tmpExistingParentId = _ChecklistConfig.tmpExistingParentId
        pServiceConfiqAttribute.tmpExistingServConfiqId = _ChecklistConfig.tmpExistingServConfiqId
        pServiceConfiqAttribute.HasChild = _ChecklistConfig.HasChild
        pServiceConfiqAttribute.MultipleAnswers = _ChecklistConfig.MultipleAnswers
        pServiceConfiqAttribute.RiskFactorRequired = _ChecklistConfig.RiskFactorRequired
        pServiceConfiqAttribute.ParentIDs = _ChecklistConfig.ParentIDs
        pServiceConfiqAttribute.IsFreeText = _ChecklistConfig.IsFreeText
        pServiceConfiqAttribute.BookMarkName = _ChecklistConfig.BookMarkName
        pServiceConfiqAttribute.HideInReportGen = _ChecklistConfig.HideInReportGen
        pServiceConfiqAttribute.ModifierUserId = _ChecklistConfig.ModifierUserId
        pServiceConfiqAttribute.ID_PI_FormulaHeader = _ChecklistConfig.ID_PI_FormulaHeader
        pServiceConfiqAttribute.DefaultDesc = _ChecklistConfig.DefaultDesc
        pServiceConfiqAttribute.Alert = _ChecklistConfig.Alert
        pServiceConfiqAttribute.Description = _ChecklistConfig.Description
        pServiceConfiqAttribute.SortOrder = _ChecklistConfig.SortOrder
        pServiceConfiqAttribute.CreatorUserId = _ChecklistConfig.CreatorUserId
        pServiceConfiqAttribute.CreationDate = _ChecklistConfig.CreationDate
        pServiceConfiqAttribute.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        pServiceConfiqAttribute.AlternateText = pServiceConfiqAttribute.AlternateText
        pServiceConfiqAttribute.ID_PI_PassCutoffConfiguration = _ChecklistConfig.ID_PI_PassCutoffConfiguration
        pServiceConfiqAttribute.UniqueCode = _ChecklistConfig.UniqueCode
        ' Attach with the original lets LINQ to SQL compare both objects and update only the
        ' columns that differ. In practice these are Alert_Image_Url, ModifiedDate and any
        ' properties not copied above. The shared BaseData.DataContext is used here, not a new
        ' context.
        _dbDataContext.PI_ChecklistConfigurations.Attach(pServiceConfiqAttribute, _ChecklistConfig)
        _dbDataContext.SubmitChanges()

        Return True
    End Function

    ''' <summary>
    ''' Loads the row in a fresh context and changes only Pre_AttachedImage. If no row has the ID,
    ''' nothing is written, but True is still returned.
    ''' </summary>
    Public Shared Function UpdateChecklistConfigPreAttachedImage(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration) As Boolean

        Dim _dbDataContext As BrareVio = New BrareVio
        Dim _CheckListConfiq As BralaVex.PI_ChecklistConfiguration = _dbDataContext.PI_ChecklistConfigurations.Where(Function(a) a.ID = pServiceConfiqAttribute.ID).FirstOrDefault
        If _CheckListConfiq IsNot Nothing Then
            _CheckListConfiq.Pre_AttachedImage = pServiceConfiqAttribute.Pre_AttachedImage
            _dbDataContext.SubmitChanges()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the caller's values while keeping UniqueCode, SortOrder, CreatorUserId, CreationDate
    ''' and DynamicFieldMapping from the stored row. Every other column takes the caller's value.
    ''' </summary>
    Public Shared Function UpdateConfiqurationList(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration) As Boolean

        Dim _dbDataContext As BrareVio = BaseData.DataContext
        Dim _ChecklistConfig As BralaVex.PI_ChecklistConfiguration = GetConfiqurationList(0, CInt(pServiceConfiqAttribute.ID)).FirstOrDefault

        ' When no stored row matches, the update is skipped, yet the HasChild and ParentIDs steps
        ' below still run and True is returned.
        If _ChecklistConfig IsNot Nothing Then
            pServiceConfiqAttribute.UniqueCode = _ChecklistConfig.UniqueCode
            pServiceConfiqAttribute.SortOrder = _ChecklistConfig.SortOrder
            pServiceConfiqAttribute.CreatorUserId = _ChecklistConfig.CreatorUserId
            pServiceConfiqAttribute.CreationDate = _ChecklistConfig.CreationDate
            pServiceConfiqAttribute.DynamicFieldMapping = _ChecklistConfig.DynamicFieldMapping
            pServiceConfiqAttribute.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
            pServiceConfiqAttribute.AlternateText = pServiceConfiqAttribute.AlternateText
            pServiceConfiqAttribute.Alert_Image_Url = pServiceConfiqAttribute.Alert_Image_Url

            _dbDataContext.PI_ChecklistConfigurations.Attach(pServiceConfiqAttribute, _ChecklistConfig)
            _dbDataContext.SubmitChanges()
        End If

        ' Runs after the save so that a changed ParentId marks the new parent as having children.
        UpdateHaschildSettings(pServiceConfiqAttribute)

        RegenerateParentIDs(pServiceConfiqAttribute.ID)

        Return True
    End Function


    ''' <summary>
    ''' Sets HasChild to True on the parent and, if any row names this row as its ParentId, on this
    ''' row too. No path here ever sets HasChild to False, so a former parent keeps the flag after
    ''' its children move.
    ''' </summary>
    Public Shared Sub UpdateHaschildSettings(ByVal pServiceConfiqAttribute As BralaVex.PI_ChecklistConfiguration)
        ' A fresh context means the queries read the already committed state rather than the
        ' caller's unsaved entity.
        Dim _dbDataContext As New BrareVio()


        If pServiceConfiqAttribute.ParentId.HasValue Then
            Dim _ChecklistConfig As BralaVex.PI_ChecklistConfiguration = _dbDataContext.PI_ChecklistConfigurations.Where(Function(a) a.ID = pServiceConfiqAttribute.ParentId).FirstOrDefault
            If _ChecklistConfig IsNot Nothing Then
                _ChecklistConfig.HasChild = True
                _dbDataContext.SubmitChanges()
            End If
        End If

        Dim _ChecklistConfig1 As BralaVex.PI_ChecklistConfiguration = _dbDataContext.PI_ChecklistConfigurations.Where(Function(a) a.ID = pServiceConfiqAttribute.ID).FirstOrDefault
        If _ChecklistConfig1 IsNot Nothing Then
            ' The child check runs against the database, so it counts the row inserted or updated
            ' just before this call.
            If (_dbDataContext.PI_ChecklistConfigurations.Where(Function(a) a.ParentId = pServiceConfiqAttribute.ID).Count > 0) Then
                _ChecklistConfig1.HasChild = True
                _dbDataContext.SubmitChanges()
            End If
        End If
    End Sub
End Class
