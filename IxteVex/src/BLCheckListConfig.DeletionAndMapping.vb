' Maps checklist configuration business objects to their database entities and deletes
' configurations. MapToDataLayer copies a BLCheckListConfig's fields onto a
' PI_ChecklistConfiguration entity and turns sentinel values into nulls. DeleteConfiqurationList
' removes a configuration and related data inside one transaction on a BrareVio context. It reads
' the row before deleting it, so that afterwards it can clear HasChild on a parent left with no
' other children. A log entry is written before the deletes run, and
' ParentNodeReMappingForNewServiceConfiquraion passes its work straight to the data layer.
Imports BralaVex

Partial Public Class BLCheckListConfig
       Inherits BaseBusiness

    ''' <summary>
    ''' Overwrites the passed entity in place and returns that same instance, so the caller may use
    ''' either reference. Each field comes from the matching db-prefixed property, and no validation
    ''' happens here.
    ''' </summary>
    Private Function MapToDataLayer(ByVal pPropList As BLCheckListConfig, ByVal ServiceConfiqAttribute As PI_ChecklistConfiguration) As PI_ChecklistConfiguration
        ServiceConfiqAttribute.Description = pPropList.dbDescription
       
        ServiceConfiqAttribute.Alert = pPropList.dbAlert
        ServiceConfiqAttribute.MultipleAnswers = pPropList.dbMultipleAnswers
        ServiceConfiqAttribute.RiskFactorRequired = pPropList.dbRiskFactorRequired
        ServiceConfiqAttribute.IsActive = pPropList.dbIsActive
        ServiceConfiqAttribute.IsMultiLineObservation = pPropList.dbIsMultiLineObservation
        ServiceConfiqAttribute.MoveTo = pPropList.dbMoveTo

        ServiceConfiqAttribute.IsFreeText = pPropList.dbIsFreeText
        ServiceConfiqAttribute.BookMarkName = pPropList.dbBookMarkname

   ' -1 marks a node without a parent and is stored as Nothing, so ParentId becomes null. For
   ' example, dbParentId = 12 is copied as 12, while -1 becomes null.
   If pPropList.dbParentId <> -1 Then

      ServiceConfiqAttribute.ParentId = pPropList.dbParentId
   Else
      ServiceConfiqAttribute.ParentId = Nothing
   End If

   ServiceConfiqAttribute.ScaleID_PI_tblMastScale = pPropList.dbScaleID_PI_tblMastScale
   ServiceConfiqAttribute.ServiceTypeID_DormeVelMastServiceType = pPropList.dbServiceTypeID_DormeVelMastServiceType
   ServiceConfiqAttribute.TypeID_PI_TblMastTypes = pPropList.dbTypeID_PI_TblMastTypes
   ServiceConfiqAttribute.HideInReportGen = pPropList.dbHideInReportGen

   ServiceConfiqAttribute.Type = pPropList.dbType
   ServiceConfiqAttribute.AlternateText = pPropList.dbAlternateText

        ServiceConfiqAttribute.ID_PI_FormulaHeader = pPropList.dbID_PI_FormulaHeader
        ServiceConfiqAttribute.DefaultDesc = pPropList.dbDefaultDesc
        ServiceConfiqAttribute.ID_PI_PassCutoffConfiguration = pPropList.dbID_PI_PassCutoffConfiguration
            ServiceConfiqAttribute.ID_PI_TblCorrectiveActions_1 = pPropList.dbID_PI_TblCorrectiveActions_1
            ServiceConfiqAttribute.ID_PI_TblCorrectiveActions_2 = pPropList.dbID_PI_TblCorrectiveActions_2
            ServiceConfiqAttribute.ID_PI_TblCorrectiveActions_3 = pPropList.dbID_PI_TblCorrectiveActions_3

            ServiceConfiqAttribute.Is_DynamicAnswer = pPropList.dbIs_DynamicAnswer
        ServiceConfiqAttribute.Expression = pPropList.dbExpression

        ' Decimal.MaxValue and Decimal.MinValue are both treated as unset and stored as null; any
        ' other value, such as 2.5, is copied as is.
        If (pPropList.dbCompareValueFrom = Decimal.MaxValue) Or (pPropList.dbCompareValueFrom = Decimal.MinValue) Then
            ServiceConfiqAttribute.CompareValueFrom = Nothing
        Else
            ServiceConfiqAttribute.CompareValueFrom = pPropList.dbCompareValueFrom
        End If


        ' The upper bound follows the same sentinel rule: Decimal.MinValue gives null, and 100
        ' stays 100.
        If (pPropList.dbCompareValueTo = Decimal.MaxValue) Or (pPropList.dbCompareValueTo = Decimal.MinValue) Then
            ServiceConfiqAttribute.CompareValueTo = Nothing
        Else
            ServiceConfiqAttribute.CompareValueTo = pPropList.dbCompareValueTo
        End If


        ServiceConfiqAttribute.IsMandatory = pPropList.dbIsMandatory
        ServiceConfiqAttribute.ID_PI_ChecklistConfiguration_Positive = pPropList.dbID_PI_ChecklistConfiguration_Positive
        ServiceConfiqAttribute.ID_PI_ChecklistConfiguration_Negative = pPropList.dbID_PI_ChecklistConfiguration_Negative
        ServiceConfiqAttribute.ID_PI_ChecklistConfiguration_DefaultAnswer = pPropList.dbID_PI_ChecklistConfiguration_DefaultAnswer
        ServiceConfiqAttribute.Is_Critical = pPropList.dbIs_Critical

        ServiceConfiqAttribute.IsFreeText = pPropList.dbIsFreeText
        ServiceConfiqAttribute.FreeTextType = pPropList.dbFreeTextType
        ServiceConfiqAttribute.FreeTextList = pPropList.dbFreeTextList
        ServiceConfiqAttribute.ID_PI_Articles = pPropList.dbID_PI_Articles
        ServiceConfiqAttribute.Pre_AttachedImage = pPropList.dbPre_AttachedImage
            ServiceConfiqAttribute.Terminate = pPropList.dbTerminate
        ServiceConfiqAttribute.RepeatLQ = pPropList.dbRepeatLQ
            ServiceConfiqAttribute.CriticalCombinationRequired = pPropList.dbCriticalCombinationRequired
        ServiceConfiqAttribute.SendToERP = pPropList.dbSendToERP

        ServiceConfiqAttribute.TextoQueixaCliente = pPropList.dbTextoQueixaCliente
            ServiceConfiqAttribute.DescricaoIntervencao = pPropList.dbDescricaoIntervencao

            ServiceConfiqAttribute.PedidoCliente = pPropList.dbPedidoCliente
            ServiceConfiqAttribute.AvariaImobilizante = pPropList.dbAvariaImobilizante
        ServiceConfiqAttribute.IncludeObservation = pPropList.dbIncludeObservation
        ServiceConfiqAttribute.RelatorioTemplateId_DormeVelRelatorioTemplate = pPropList.dbRelatorioTemplateId_DormeVelRelatorioTemplate
            ServiceConfiqAttribute.ID_PI_Tag = pPropList.dbID_PI_Tag
            ServiceConfiqAttribute.ID_PI_ChecklistKPI = pPropList.dbID_PI_ChecklistKPI


        Return ServiceConfiqAttribute
    End Function

    ''' <summary>
    ''' Returns True only after the commit. Any failure rolls back and rethrows, so callers never
    ''' receive False from this method.
    ''' </summary>
    Public Function DeleteConfiqurationList(ByVal pCheckListConfiqLevelID As Int64, ByVal strUserName As String) As Boolean
        Dim db As New BrareVio
        Dim Trans As System.Data.Common.DbTransaction = Nothing
        Dim BLCheckListConfigLogobj As New BLCheckListConfigLog

        ' The connection is opened explicitly so the transaction begun below can be attached to
        ' the context. The Finally block closes it on every path.
        db.Connection.Open()
        Try
            Trans = db.Connection.BeginTransaction
            db.Transaction = Trans
            ' This read happens before any delete, so the row's ParentId is still available for
            ' the HasChild check at the end. It is Nothing when no row matches.
            Dim ServiceConfiqAttributeList = DLCheckListConfig.GetConfiqurationList(0, pCheckListConfiqLevelID).FirstOrDefault
            Dim ParentIdForStageMemRemap As String = pCheckListConfiqLevelID.ToString
            Dim strParentData As String = DLCheckListConfig.GetDeleteConfiqurationParentId(pCheckListConfiqLevelID, db)
            DLCheckListConfig.GetDeleteConfiqurationListIds(pCheckListConfiqLevelID, db, ParentIdForStageMemRemap, strParentData)
            ' Left caps the logged text at 3000 and 200 characters; shorter strings pass through
            ' unchanged.
            BLCheckListConfigLogobj.dbLevelDescription = Left(strParentData, 3000)
            BLCheckListConfigLogobj.dbID_PIchecklistconfiquraion = Left(ParentIdForStageMemRemap, 200)
            BLCheckListConfigLogobj.dbUserName = strUserName
            ' The log entry is inserted before any of the deletes below run.
            BLCheckListConfigLog.InsertLog(BLCheckListConfigLogobj)
            ' These deletes share the transactional context, so if a later one fails, the earlier
            ' ones are rolled back with it.
            DLCheckListConfig.DeleteConfiqurationList(pCheckListConfiqLevelID, db)

            DLCheckListConfiqObser.DeleteServiceConfiqObsColumns(pCheckListConfiqLevelID, db, Nothing)

            DLCheckListConfig.DeleteConfiquration(pCheckListConfiqLevelID, db)
            If Not ServiceConfiqAttributeList Is Nothing Then
                If ServiceConfiqAttributeList.ParentId IsNot Nothing Then
                    ' check delete item is last child in parent id if yes then mark that parent id haschild = false
                    If ((From a In db.PI_ChecklistConfigurations Where (a.ParentId = ServiceConfiqAttributeList.ParentId And a.ID <> pCheckListConfiqLevelID)).FirstOrDefault) Is Nothing Then
                        db.PI_ChecklistConfigurations.Where(Function(a) a.ID = ServiceConfiqAttributeList.ParentId).FirstOrDefault.HasChild = False
                        ' SubmitChanges runs under the same transaction, so the flag change
                        ' commits or rolls back together with the deletes.
                        db.SubmitChanges()
                    End If
                End If
            End If
            Trans.Commit()
            Return True
        Catch ex As Exception

            If Not Trans Is Nothing AndAlso Trans IsNot "" Then
                Trans.Rollback()
            End If
            Throw ex
        Finally
            db.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Always returns True. Failures in the data-layer call surface as exceptions rather than as a
    ''' False result.
    ''' </summary>
    Public Function ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId As Int32) As Boolean
        DLCheckListConfig.ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId)
        Return True
    End Function

End Class
