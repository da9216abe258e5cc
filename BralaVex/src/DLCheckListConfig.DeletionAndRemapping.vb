' Maintains a tree of checklist configuration rows through LINQ to SQL: it flags rows that have
' children, saves sort-order edits in bulk, deletes subtrees, and relinks rows copied into a new
' service type. Deletion recurses by ParentId; for each child it removes the child's observation
' columns, then the child itself, then the child's own descendants. Remapping uses the
' tmpExisting* columns, which hold the source row's IDs, to find the copy of each old parent and
' move-to target within the same service type. UpdateHaschildSettingsbyId opens its own BrareVio,
' BulkSortOrderUpdate and the remapping use DataContext, and the delete methods use the context
' they are given, so their changes share a unit of work only when the caller passes in the same
' context.
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports CH

Partial Public Class DLCheckListConfig
    Inherits BaseData

    ''' <summary>
    ''' Sets HasChild on two rows, each change submitted at once. The first is the parentId row, but
    ''' only when pServiceConfiqId is positive. The second is the pServiceConfiqId row, when any row
    ''' names it as ParentId. This method only ever sets the flag to True and never clears it.
    ''' </summary>
    Public Shared Sub UpdateHaschildSettingsbyId(pServiceConfiqId As Long, parentId As Long)
        Dim Dc = New BrareVio()
        Try
            ' The guard tests pServiceConfiqId, not parentId, so with pServiceConfiqId = 0 the
            ' parentId row is left untouched even when it exists.
            If pServiceConfiqId > 0 Then
                Dim ServiceConfiq = (From a In Dc.PI_ChecklistConfigurations Where a.ID = parentId).FirstOrDefault
                If ServiceConfiq IsNot Nothing Then
                    ServiceConfiq.HasChild = True
                    Dc.SubmitChanges()
                End If
            End If
            Dim parentServiceConfiq = (From a In Dc.PI_ChecklistConfigurations Where a.ID = pServiceConfiqId).FirstOrDefault
            If parentServiceConfiq IsNot Nothing Then
                ' Counts direct children only. For example, 2 rows with ParentId =
                ' pServiceConfiqId give childLevels = 2 and set the flag, while 0 leaves the flag
                ' as it was.
                Dim childLevels As Integer = (From a In Dc.PI_ChecklistConfigurations Where a.ParentId = pServiceConfiqId).Count
                If childLevels > 0 Then
                    parentServiceConfiq.HasChild = True
                    Dc.SubmitChanges()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Attaches detached entities to the shared context and writes them back in one submit. The
    ''' result is True whenever no exception escapes.
    ''' </summary>
    Public Shared Function BulkSortOrderUpdate(ByVal lstChklistConfig As List(Of PI_ChecklistConfiguration)) As Boolean

        Dim Dc = DataContext
        Dc.PI_ChecklistConfigurations.AttachAll(lstChklistConfig)
        ' KeepCurrentValues loads the database values as originals and keeps the passed-in values
        ' as current. The change tracker then sees the differences and issues updates for every
        ' changed column, not just SortOrder.
        Dc.Refresh(RefreshMode.KeepCurrentValues, lstChklistConfig)
        Dc.SubmitChanges()
        Return True

    End Function

    ''' <summary>
    ''' Deletes every descendant of pServiceConfiqLevelID, visiting children in SortOrder, but
    ''' leaves that row itself in place. With no children it returns True at once. The recursion
    ''' goes as deep as the tree.
    ''' </summary>
    Public Shared Function DeleteConfiqurationList(ByVal pServiceConfiqLevelID As Long, ByVal dc As BrareVio) As Boolean
        Try
            Dim _ServiceConfiqListCod As List(Of PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations Where a.ParentId = pServiceConfiqLevelID Order By a.SortOrder).ToList()
            If _ServiceConfiqListCod.Count > 0 Then
                For Each _ServiceConfig In _ServiceConfiqListCod

                    ' CInt narrows the Long ID, so an ID above Int32.MaxValue raises an
                    ' OverflowException here.
                    DLCheckListConfiqObser.DeleteServiceConfiqObsColumns(CInt(_ServiceConfig.ID), dc, Nothing)

                    ' The child is deleted before its own descendants. The recursive call still
                    ' finds them, because it matches on ParentId values that remain in their rows.
                    DeleteConfiquration(_ServiceConfig.ID, dc)
                    DeleteConfiqurationList(_ServiceConfig.ID, dc)
                Next
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes one row after clearing every MoveTo in the same service type that holds this row's
    ''' UniqueCode, so no row is left pointing at the removed target. An unknown ID does nothing.
    ''' </summary>
    Public Shared Sub DeleteConfiquration(ByVal pServiceConfiqLevelID As Long, ByVal dc As BrareVio)
        Try

            Dim _ServiceConfiq As PI_ChecklistConfiguration = (From a In dc.PI_ChecklistConfigurations Where a.ID = pServiceConfiqLevelID).FirstOrDefault
            If _ServiceConfiq IsNot Nothing Then
                Dim MoveToList As List(Of PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations Where (a.ServiceTypeID_DormeVelMastServiceType = _ServiceConfiq.ServiceTypeID_DormeVelMastServiceType) And a.MoveTo = _ServiceConfiq.UniqueCode).ToList
                If MoveToList IsNot Nothing Then
                    For Each _Moves In MoveToList
                        _Moves.MoveTo = Nothing
                        ' Submitting inside the loop sends one update per cleared reference before
                        ' the delete itself is submitted.
                        dc.SubmitChanges()
                    Next
                End If
                dc.PI_ChecklistConfigurations.DeleteOnSubmit(_ServiceConfiq)
                dc.SubmitChanges()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' pNewserviceConfiqId is compared against ServiceTypeID_DormeVelMastServiceType, so it acts as
    ''' a service type ID. Every row of that type with tmpExistingParentId &gt; 0 is relinked to the
    ''' copy of its old parent. For example, a copy 250 with tmpExistingParentId 10 gets ParentId
    ''' 210 when row 210 has tmpExistingServConfiqId 10. Rows whose parent copy is not found are
    ''' skipped. The result is always True when no exception escapes.
    ''' </summary>
    Public Shared Function ParentNodeReMappingForNewServiceConfiquraion(ByVal pNewserviceConfiqId As Integer) As Boolean


        Dim Dc As BrareVio = DataContext
        Dim ServiceConfiqList As List(Of PI_ChecklistConfiguration) = New List(Of PI_ChecklistConfiguration)
        ServiceConfiqList = (From a In Dc.PI_ChecklistConfigurations Where a.tmpExistingParentId > 0 And a.ServiceTypeID_DormeVelMastServiceType = pNewserviceConfiqId Order By a.SortOrder).ToList()
        For Each ServiceConfigTemp As PI_ChecklistConfiguration In ServiceConfiqList
            Dim ParentServiceConfigTemp As List(Of PI_ChecklistConfiguration) = (From a In Dc.PI_ChecklistConfigurations Where a.tmpExistingServConfiqId = ServiceConfigTemp.tmpExistingParentId And a.ServiceTypeID_DormeVelMastServiceType = pNewserviceConfiqId Order By a.SortOrder).ToList()
            If ParentServiceConfigTemp.Count > 0 Then
                ' A fresh entity carrying the same ID is filled here, leaving the tracked
                ' ServiceConfigTemp unchanged. Any column not copied below keeps the default of a
                ' new PI_ChecklistConfiguration.
                Dim objScf As New PI_ChecklistConfiguration
                objscf.ID = ServiceConfigTemp.ID
                objScf.Description = ServiceConfigTemp.Description
                objScf.Alert = ServiceConfigTemp.Alert
                objScf.MultipleAnswers = ServiceConfigTemp.MultipleAnswers
                objScf.RiskFactorRequired = ServiceConfigTemp.RiskFactorRequired
                objScf.IsActive = ServiceConfigTemp.IsActive
                objScf.IsMultiLineObservation = ServiceConfigTemp.IsMultiLineObservation
                objScf.IsFreeText = ServiceConfigTemp.IsFreeText
                objScf.HideInReportGen = ServiceConfigTemp.HideInReportGen
                objScf.BookMarkName = ServiceConfigTemp.BookMarkName
                If ServiceConfigTemp.tmpExistingMoveToID.HasValue Then
                    ' Translates the old move-to ID into the ID of its copy within the same
                    ' service type. When no copy exists, FirstOrDefault yields 0 and objScf.MoveTo
                    ' keeps its default.
                    Dim NewMoveToServiceConfigObserId As Long = (From a In Dc.PI_ChecklistConfigurations Where a.tmpExistingServConfiqId = ServiceConfigTemp.tmpExistingMoveToID And a.ServiceTypeID_DormeVelMastServiceType = pNewserviceConfiqId Select a.ID).FirstOrDefault
                    If NewMoveToServiceConfigObserId > 0 Then
                        objScf.MoveTo = NewMoveToServiceConfigObserId
                    End If
                End If
                ' If several rows share the old parent ID, the one with the lowest SortOrder
                ' becomes the parent.
                objScf.ParentId = ParentServiceConfigTemp.FirstOrDefault.ID
                objScf.ScaleID_PI_tblMastScale = ServiceConfigTemp.ScaleID_PI_tblMastScale
                objScf.ServiceTypeID_DormeVelMastServiceType = ServiceConfigTemp.ServiceTypeID_DormeVelMastServiceType
                objScf.TypeID_PI_TblMastTypes = ServiceConfigTemp.TypeID_PI_TblMastTypes
                objScf.Type = ServiceConfigTemp.Type
                objScf.HasChild = ServiceConfigTemp.HasChild
                objScf.tmpExistingParentId = ServiceConfigTemp.tmpExistingParentId
                objScf.tmpExistingServConfiqId = ServiceConfigTemp.tmpExistingServConfiqId
                objScf.tmpExistingMoveToID = ServiceConfigTemp.tmpExistingMoveToID
                objScf.AlternateText = ServiceConfigTemp.AlternateText
                objScf.ID_PI_FormulaHeader = ServiceConfigTemp.ID_PI_FormulaHeader
                objScf.Alert_Image_Url = ServiceConfigTemp.Alert_Image_Url
                objScf.DefaultDesc = ServiceConfigTemp.DefaultDesc
                objScf.IsMandatory = ServiceConfigTemp.IsMandatory
                objScf.ID_PI_PassCutoffConfiguration = ServiceConfigTemp.ID_PI_PassCutoffConfiguration
                objScf.ID_PI_TblCorrectiveActions_1 = ServiceConfigTemp.ID_PI_TblCorrectiveActions_1
                objScf.ID_PI_TblCorrectiveActions_2 = ServiceConfigTemp.ID_PI_TblCorrectiveActions_2
                objScf.ID_PI_TblCorrectiveActions_3 = ServiceConfigTemp.ID_PI_TblCorrectiveActions_3
                objScf.Is_DynamicAnswer = ServiceConfigTemp.Is_DynamicAnswer
                objScf.Expression = ServiceConfigTemp.Expression
                objScf.CompareValueFrom = ServiceConfigTemp.CompareValueFrom
                objScf.CompareValueTo = ServiceConfigTemp.CompareValueTo
                objScf.ID_PI_ChecklistConfiguration_Positive = ServiceConfigTemp.ID_PI_ChecklistConfiguration_Positive
                objScf.ID_PI_ChecklistConfiguration_Negative = ServiceConfigTemp.ID_PI_ChecklistConfiguration_Negative
                objScf.Is_Critical = ServiceConfigTemp.Is_Critical
                objScf.ColumnType = ServiceConfigTemp.ColumnType
                objScf.ID_PI_ChecklistConfiguration_DefaultAnswer = ServiceConfigTemp.ID_PI_ChecklistConfiguration_DefaultAnswer
                objScf.FreeTextType = ServiceConfigTemp.FreeTextType
                objScf.FreeTextList = ServiceConfigTemp.FreeTextList
                objScf.ID_PI_Articles = ServiceConfigTemp.ID_PI_Articles
                objScf.Pre_AttachedImage = ServiceConfigTemp.Pre_AttachedImage
                objScf.Terminate = ServiceConfigTemp.Terminate
                objScf.RepeatLQ = ServiceConfigTemp.RepeatLQ
                objScf.DynamicFieldMapping = ServiceConfigTemp.DynamicFieldMapping
                objScf.CriticalCombinationRequired = ServiceConfigTemp.CriticalCombinationRequired
                objScf.SendToERP = ServiceConfigTemp.SendToERP
                objScf.TextoQueixaCliente = ServiceConfigTemp.TextoQueixaCliente
                objscf.DescricaoIntervencao = ServiceConfigTemp.DescricaoIntervencao
                objScf.PedidoCliente = ServiceConfigTemp.PedidoCliente
                objscf.AvariaImobilizante = ServiceConfigTemp.AvariaImobilizante
                objScf.IncludeObservation = ServiceConfigTemp.IncludeObservation
                objscf.RelatorioTemplateId_DormeVelRelatorioTemplate = ServiceConfigTemp.RelatorioTemplateId_DormeVelRelatorioTemplate
                objScf.TemplateUniqueCode = ServiceConfigTemp.TemplateUniqueCode
                objScf.ModifierUserId = ServiceConfigTemp.ModifierUserId
                objScf.ParentIDs = ServiceConfigTemp.ParentIDs
                ' Only rows whose parent copy was found reach this call, each with its new
                ' ParentId and translated MoveTo.
                UpdateConfiqurationList(objScf)
            End If
        Next
        ' Runs once after the loop, so it follows all the parent relinking above.
        MapMoveToProcess(pNewserviceConfiqId, Nothing)
        Return True
    End Function

End Class
