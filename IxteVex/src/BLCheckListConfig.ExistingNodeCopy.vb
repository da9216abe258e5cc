' Copies the checklist configuration nodes of an existing service configuration onto a new service
' configuration. Each source node in the list becomes a new PI_ChecklistConfiguration entity,
' copied field by field. Its images are saved again, and it is inserted through DLCheckListConfig.
' Observation columns are then copied for the inserted record. Nodes are handled one at a time in
' list order, and each insert comes before that node's pre-attached image and observation steps
' because both of them use the new ID.
Imports BralaVex
Imports PI.Logging
Imports System.Linq
Imports SHLOK.Utilities
Imports TaskManager.Business
Imports TaskManager.Data
Imports IxteVex.Classes
Imports System.Data.SqlClient
Imports SHLOK.Notifications
Imports System.Data.Linq.SqlClient
Imports EntityFramework = BralaVex
Imports System.Web
Imports SHLOK.Web.Libraries


Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

    ''' <summary>
    ''' Reads nothing from the database for the source nodes, so the list must already hold their
    ''' values. An empty list inserts nothing. Each copy is attached to the new service
    ''' configuration through ServiceTypeID_DormeVelMastServiceType.
    ''' </summary>
    Private Sub InsertServiceConfiqurationDetailsFromExistingServiceConfiqurationNode(ByVal pServiceConfigurationDetailsList As List(Of BLCheckListConfig), _
                                                                                      ByVal pintSourceServiceConfiqId As Long, ByVal pintNewServiceConfiqId As Long)
        For Each objConfigurationDetails In pServiceConfigurationDetailsList
            ' The source ParentId, the MoveTo value and the source service configuration ID are
            ' kept in the tmpExisting fields. MoveTo itself still holds the source value when the
            ' row is inserted. The positive, negative and default-answer links start as Nothing,
            ' and a null Terminate becomes False through GetValueOrDefault.
            Dim objNewConfiqurationDetails As New BralaVex.PI_ChecklistConfiguration With {
                        .Description = objConfigurationDetails.dbDescription,
                        .Alert = objConfigurationDetails.dbAlert,
                        .IsActive = objConfigurationDetails.dbIsActive,
                        .IsMultiLineObservation = objConfigurationDetails.dbIsMultiLineObservation,
                        .MoveTo = objConfigurationDetails.dbMoveTo,
                        .tmpExistingParentId = objConfigurationDetails.dbParentId,
                        .tmpExistingMoveToID = objConfigurationDetails.dbMoveTo,
                        .tmpExistingServConfiqId = pintSourceServiceConfiqId,
                        .ScaleID_PI_tblMastScale = objConfigurationDetails.dbScaleID_PI_tblMastScale,
                        .HasChild = objConfigurationDetails.dbHasChild,
                        .ServiceTypeID_DormeVelMastServiceType = pintNewServiceConfiqId,
                        .Type = objConfigurationDetails.dbType,
                        .TypeID_PI_TblMastTypes = objConfigurationDetails.dbTypeID_PI_TblMastTypes,
                        .MultipleAnswers = objConfigurationDetails.dbMultipleAnswers,
                        .RiskFactorRequired = objConfigurationDetails.dbRiskFactorRequired,
                        .AlternateText = objConfigurationDetails.dbAlternateText,
                        .IsFreeText = objConfigurationDetails.dbIsFreeText,
                        .FreeTextList = objConfigurationDetails.dbFreeTextList,
                        .FreeTextType = objConfigurationDetails.dbFreeTextType,
                        .SendToERP = objConfigurationDetails.dbSendToERP,
                        .TextoQueixaCliente = objConfigurationDetails.dbTextoQueixaCliente,
                        .DescricaoIntervencao = objConfigurationDetails.dbDescricaoIntervencao,
                        .PedidoCliente = objConfigurationDetails.dbPedidoCliente,
                        .AvariaImobilizante = objConfigurationDetails.dbAvariaImobilizante,
                        .IncludeObservation = objConfigurationDetails.dbIncludeObservation,
                        .HideInReportGen = objConfigurationDetails.dbHideInReportGen,
                        .BookMarkName = objConfigurationDetails.dbBookMarkname,
                        .CreatorUserId = objConfigurationDetails.dbCreatorUserId,
                        .ID_PI_FormulaHeader = objConfigurationDetails.dbID_PI_FormulaHeader,
                        .DefaultDesc = objConfigurationDetails.dbDefaultDesc,
                        .ID_PI_PassCutoffConfiguration = objConfigurationDetails.dbID_PI_PassCutoffConfiguration,
                        .ID_PI_TblCorrectiveActions_1 = objConfigurationDetails.dbID_PI_TblCorrectiveActions_1,
                        .ID_PI_TblCorrectiveActions_2 = objConfigurationDetails.dbID_PI_TblCorrectiveActions_2,
                        .ID_PI_TblCorrectiveActions_3 = objConfigurationDetails.dbID_PI_TblCorrectiveActions_3,
                        .Is_DynamicAnswer = objConfigurationDetails.dbIs_DynamicAnswer,
                        .Expression = objConfigurationDetails.dbExpression,
                        .CompareValueFrom = objConfigurationDetails.dbCompareValueFrom,
                        .CompareValueTo = objConfigurationDetails.dbCompareValueTo,
                        .IsMandatory = objConfigurationDetails.dbIsMandatory,
                        .ID_PI_ChecklistConfiguration_Positive = Nothing,
                        .ID_PI_ChecklistConfiguration_Negative = Nothing,
                        .Is_Critical = objConfigurationDetails.dbIs_Critical,
                        .ID_PI_ChecklistConfiguration_DefaultAnswer = Nothing,
                        .Terminate = objConfigurationDetails.dbTerminate.GetValueOrDefault(),
                        .RepeatLQ = objConfigurationDetails.dbRepeatLQ,
                        .CriticalCombinationRequired = objConfigurationDetails.dbCriticalCombinationRequired,
                        .ID_PI_Articles = objConfigurationDetails.dbID_PI_Articles,
                        .RelatorioTemplateId_DormeVelRelatorioTemplate = objConfigurationDetails.dbRelatorioTemplateId_DormeVelRelatorioTemplate,
                        .ID_PI_Tag = objConfigurationDetails.dbID_PI_Tag,
                        .IsUndeletable = objConfigurationDetails.dbIsUndeletable,
                        .CorrectiveActions = objConfigurationDetails.dbCorrectiveActions
                        }

            ' A null or empty source URL leaves Alert_Image_Url unset. Otherwise the copy stores
            ' whatever SaveAlterImage returns, not the source URL.
            If (Not String.IsNullOrEmpty(objConfigurationDetails.dbAlert_image_Url)) Then
                objNewConfiqurationDetails.Alert_Image_Url = SaveAlterImage(objConfigurationDetails.dbAlert_image_Url)
            End If
            ' The insert must come first because the pre-attached image and the observation copy
            ' below both need the ID it returns.
            Dim newChecklistconfigID As Long = DLCheckListConfig.InsertConfiqurationList(objNewConfiqurationDetails, True)

            If Not String.IsNullOrEmpty(objConfigurationDetails.dbPre_AttachedImage) Then
                ' The new ID is set on the entity so that the following update targets the row
                ' just inserted. The ID is narrowed to Integer with CInt for SavePreAttachedImage.
                objNewConfiqurationDetails.ID = newChecklistconfigID
                objNewConfiqurationDetails.Pre_AttachedImage = SavePreAttachedImage(objConfigurationDetails.dbPre_AttachedImage, CInt(newChecklistconfigID))
                DLCheckListConfig.UpdateChecklistConfigPreAttachedImage(objNewConfiqurationDetails)
            End If

            ' Runs once for every copied node. It passes the source service configuration ID as
            ' the source and the new node's ID as the target.
            StoreMultipleObservationForNewServiceConfiquraionNode(pintSourceServiceConfiqId, newChecklistconfigID)
        Next
    End Sub


    ''' <summary>
    ''' Loads observation columns for the first ID. If at least one is found, it deletes any columns
    ''' already stored under the second ID and inserts the loaded ones under that ID. Deleting first
    ''' keeps a repeated call for the same target from adding duplicate rows. When no columns are
    ''' found, nothing is deleted and the target keeps what it already has.
    ''' </summary>
    Private Sub StoreMultipleObservationForNewServiceConfiquraionNode(ByVal pSoureServiceConfiqId As Long, ByVal pNewServiceConfiqId As Long)
        ' Only the delete call is given this context. It is disposed at End Using after the insert
        ' returns.
        Using _Ctx As New BralaVex.BrareVio()
        Dim objSourceServiceConfigurationDetails As New BLCheckListConfiqObser
        Dim obs As New List(Of BLCheckListConfiqObser)
        ' The empty list created above is replaced by the list that GetObsColumns returns.
        obs = objSourceServiceConfigurationDetails.GetObsColumns(CInt(pSoureServiceConfiqId))

        If obs.Count > 0 Then
            DLCheckListConfiqObser.DeleteServiceConfiqObsColumns(CInt(pNewServiceConfiqId), _Ctx, Nothing)
            ' The observation column and its row order are the only column fields carried over.
            DLCheckListConfiqObser.InsertServiceConfqObsColumns(obs.Select(Function(ObsColumns) New PI_CheckListObservation With {
                                                                        .IDObservationColumns = ObsColumns.dbIDObservationColumns,
                                                                        .RowOrderId = ObsColumns.dbRowOrderid,
                                                                        .ServiceConfiqID = pNewServiceConfiqId
                                                            }).ToList())
        End If
        End Using
    End Sub

End Class
