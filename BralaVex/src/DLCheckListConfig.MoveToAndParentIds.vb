' Keeps the parent, child and move-to links among checklist configuration rows consistent.
' MapMoveToProcess resolves move-to targets for rows copied from an existing template. Three
' methods each run one stored procedure inside their own transaction: one rebuilds child flags,
' one rebuilds parent ids and one sets level numbers. The other methods collect a subtree's ids
' and descriptions before a delete and answer small lookups on bookmarks and formulas.
' RegenerateHasChildProperties commits its own procedure before it calls
' RegenerateParentIDsForNewCheckList, so the two steps never share one transaction.
Imports System.Data.Linq.SqlClient
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.Linq
Partial Public Class DLCheckListConfig
    Inherits BaseData

    ''' <summary>
    ''' Selects rows of service type pChecklistId that still carry an old move-to id but have no
    ''' MoveTo yet. For each one, it sets MoveTo to the first row, by SortOrder, whose
    ''' tmpExistingServConfiqId equals that old id.
    ''' </summary>
    Public Shared Function MapMoveToProcess(ByVal pChecklistId As Long, Optional ByVal lstUniquCode As List(Of Integer) = Nothing)
        'process which parent need to be move into selected parent
        'As per Discussion 08/05/2012
        Dim dataContextME As BrareVio = BaseData.DataContext
        'First We Select Map Parent nodes...
        ' 1 st 1. we select the parent id which start from 1 which inserted as a existing id
        Dim lstCh As New List(Of PI_ChecklistConfiguration)()
        lstCh = New List(Of PI_ChecklistConfiguration)()
        ' Both Nothing and an empty list mean no filter on TemplateUniqueCode.
        If (Not lstUniquCode Is Nothing AndAlso lstUniquCode.Count > 0) Then
            lstCh = dataContextME.PI_ChecklistConfigurations.Where(Function(a) a.tmpExistingMoveToID > 0 And (a.MoveTo Is Nothing) And a.ServiceTypeID_DormeVelMastServiceType = pChecklistId And lstUniquCode.Contains(a.TemplateUniqueCode)).OrderBy(Function(a) a.SortOrder).ToList
        Else
            lstCh = dataContextME.PI_ChecklistConfigurations.Where(Function(a) a.tmpExistingMoveToID > 0 And (a.MoveTo Is Nothing) And a.ServiceTypeID_DormeVelMastServiceType = pChecklistId).OrderBy(Function(a) a.SortOrder).ToList
        End If
        ' Rows are handled in SortOrder, and each one gets its own UpdateConfiqurationList call.
        For Each ch In lstCh
            ' Value is never Nothing here, because the query required tmpExistingMoveToID > 0.
            Dim movToId = ch.tmpExistingMoveToID.Value
            ' 2 nd 2. Select his childs parent id which ar 1 and update by actual id...
            Dim chChilds = dataContextME.PI_ChecklistConfigurations.Where(Function(a) a.tmpExistingServConfiqId = movToId And a.ServiceTypeID_DormeVelMastServiceType = pChecklistId).OrderBy(Function(a) a.SortOrder).ToList
            'select Actual Connfiq Where tmpExistingServConfiqId =
            If chChilds.Count > 0 Then
                ' Copies every field of ch into a new entity and changes only MoveTo. For example,
                ' if ch has old move-to id 12 and the rows with tmpExistingServConfiqId 12 have
                ' IDs 340 then 355, MoveTo becomes 340. A row with no match keeps MoveTo empty, so
                ' a later run selects it again.
                UpdateConfiqurationList(New BralaVex.PI_ChecklistConfiguration With {.ID = ch.ID, .Description = ch.Description, .Alert = ch.Alert, .MultipleAnswers = ch.MultipleAnswers, .RiskFactorRequired = ch.RiskFactorRequired, .IsActive = ch.IsActive, .HideInReportGen = ch.HideInReportGen, .IsMultiLineObservation = ch.IsMultiLineObservation, .MoveTo = chChilds(0).ID, .ParentId = ch.ParentId, .ScaleID_PI_tblMastScale = ch.ScaleID_PI_tblMastScale, .ServiceTypeID_DormeVelMastServiceType = ch.ServiceTypeID_DormeVelMastServiceType, .TypeID_PI_TblMastTypes = ch.TypeID_PI_TblMastTypes, .Type = ch.Type, .HasChild = ch.HasChild, .BookMarkName = ch.BookMarkName, .ID_PI_FormulaHeader = ch.ID_PI_FormulaHeader, .tmpExistingParentId = ch.tmpExistingParentId, .tmpExistingServConfiqId = ch.tmpExistingServConfiqId, .tmpExistingMoveToID = ch.tmpExistingMoveToID, .AlternateText = ch.AlternateText, .IsFreeText = ch.IsFreeText, .DefaultDesc = ch.DefaultDesc, .Alert_Image_Url = ch.Alert_Image_Url, .IsMandatory = ch.IsMandatory, .ID_PI_PassCutoffConfiguration = ch.ID_PI_PassCutoffConfiguration, .ID_PI_TblCorrectiveActions_1 = ch.ID_PI_TblCorrectiveActions_1, .ID_PI_TblCorrectiveActions_2 = ch.ID_PI_TblCorrectiveActions_2, .ID_PI_TblCorrectiveActions_3 = ch.ID_PI_TblCorrectiveActions_3, .Is_DynamicAnswer = ch.Is_DynamicAnswer, .Expression = ch.Expression, .CompareValueFrom = ch.CompareValueFrom, .CompareValueTo = ch.CompareValueTo, .ID_PI_ChecklistConfiguration_Positive = ch.ID_PI_ChecklistConfiguration_Positive, .ID_PI_ChecklistConfiguration_Negative = ch.ID_PI_ChecklistConfiguration_Negative, .Is_Critical = ch.Is_Critical, .ColumnType = ch.ColumnType, .ID_PI_ChecklistConfiguration_DefaultAnswer = ch.ID_PI_ChecklistConfiguration_DefaultAnswer, .FreeTextType = ch.FreeTextType, .FreeTextList = ch.FreeTextList, .ID_PI_Articles = ch.ID_PI_Articles, .Pre_AttachedImage = ch.Pre_AttachedImage, .Terminate = ch.Terminate, .RepeatLQ = ch.RepeatLQ, .DynamicFieldMapping = ch.DynamicFieldMapping, .CriticalCombinationRequired = ch.CriticalCombinationRequired, .SendToERP = ch.SendToERP, .TextoQueixaCliente = ch.TextoQueixaCliente, .DescricaoIntervencao = ch.DescricaoIntervencao, .PedidoCliente = ch.PedidoCliente, .AvariaImobilizante = ch.AvariaImobilizante, .IncludeObservation = ch.IncludeObservation})
            End If
        Next
        ' True is returned whether or not any row was updated.
        Return True
    End Function

    Public Shared Function RegenerateHasChildProperties(ByVal p_CheckListID As Long) As Boolean
        'Only Execute initally And delete node logic
        Dim hasTrans As DbTransaction = Nothing
        Dim dataContextME As BrareVio = BaseData.DataContext
        dataContextME.Connection.Open()
        Try
            hasTrans = dataContextME.Connection.BeginTransaction()
            dataContextME.Transaction = hasTrans
            ' ExecuteCommand sends the {0} placeholder as a SQL parameter rather than splicing it
            ' into the text.
            dataContextME.ExecuteCommand("sp_ChildNodeSettingProcessWhileInsertingNewService {0}", p_CheckListID)
            hasTrans.Commit()
            ' This runs only after the commit, so if it fails, the child-flag changes already
            ' saved stay in place.
            RegenerateParentIDsForNewCheckList(p_CheckListID)
            Return True
        Catch ex As Exception
            If hasTrans IsNot Nothing AndAlso "" IsNot hasTrans Then
                ' Once committed, the transaction reports no Connection, so a failure from the
                ' call above skips the rollback and is still rethrown.
                If hasTrans.Connection IsNot Nothing Then
                    hasTrans.Rollback()
                End If
                Throw ex
            End If
            ' This is reached only when BeginTransaction itself failed; that error is swallowed
            ' and the caller gets False.
            Return False
        Finally
            ' The connection is closed on every path, including after a rethrow.
            dataContextME.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' The argument is a single configuration id, not a checklist id, and it is passed straight to
    ''' sp_ParentIDsSetting.
    ''' </summary>
    Public Shared Function RegenerateParentIDs(ByVal p_CheckListConfiqID As Long) As Boolean
        'Only Execute initally And delete node logic
        Dim hasTrans As DbTransaction = Nothing
        Dim dataContextME As BrareVio = BaseData.DataContext
        dataContextME.Connection.Open()
        Try
            hasTrans = dataContextME.Connection.BeginTransaction()
            dataContextME.Transaction = hasTrans
            dataContextME.ExecuteCommand("sp_ParentIDsSetting {0}", p_CheckListConfiqID)

            hasTrans.Commit()
            Return True
        Catch ex As Exception
            If hasTrans IsNot Nothing AndAlso "" IsNot hasTrans Then
                ' Commit is the last step in the Try, so any failure here comes before it and the
                ' transaction can still be rolled back.
                hasTrans.Rollback()
                Throw ex
            End If
            Return False
        Finally
            dataContextME.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Sets level numbers for one checklist through sp_SetLevelNosforchecklist, using the same
    ''' open, commit, rethrow and close pattern as the methods above.
    ''' </summary>
    Public Shared Function RegenerateParentIDsForNewCheckList(ByVal p_CheckListID As Long) As Boolean
        'Only Execute initally And delete node logic
        Dim hasTrans As DbTransaction = Nothing
        Dim dataContextME As BrareVio = BaseData.DataContext
        dataContextME.Connection.Open()
        Try
            hasTrans = dataContextME.Connection.BeginTransaction()
            dataContextME.Transaction = hasTrans
            dataContextME.ExecuteCommand("sp_SetLevelNosforchecklist {0}", p_CheckListID)

            hasTrans.Commit()
            Return True
        Catch ex As Exception
            If hasTrans IsNot Nothing AndAlso "" IsNot hasTrans Then
                hasTrans.Rollback()
                Throw ex
            End If
            Return False
        Finally
            dataContextME.Connection.Close()
        End Try
    End Function
    ' Get all child ids by parent id
    Public Shared Function GetDeleteConfiqurationListIds(ByVal pServiceConfiqLevelID As Long, ByVal dc As BrareVio, ByRef strDeletedIds As String, ByRef strDesc As String) As Boolean

        Dim _Result As Boolean
        Try
            ' Only direct children of the given id are read here; deeper levels come from the
            ' recursion below.
            Dim lstServiceConfiqLevel As List(Of PI_ChecklistConfiguration) = dc.PI_ChecklistConfigurations.Where(Function(a) a.ParentId = pServiceConfiqLevelID).OrderBy(Function(a) a.SortOrder).ToList
            If lstServiceConfiqLevel.Count > 0 Then
                For Each objSChConf As PI_ChecklistConfiguration In lstServiceConfiqLevel
                    ' Each id is preceded by a colon, so the result starts with one. Starting from
                    ' an empty string, with children 5 and 7 where 5 has child 9, the result is
                    ' ":5:9:7".
                    strDeletedIds = strDeletedIds & ":" & objSChConf.ID.ToString
                    strDesc = strDesc & ":" & objSChConf.Description
                    ' Recursing depth-first appends a child's whole subtree before its next
                    ' sibling, which keeps strDesc in the same order as strDeletedIds.
                    GetDeleteConfiqurationListIds(objSChConf.ID, dc, strDeletedIds, strDesc)

                Next

            End If
            ' A row with no children still returns True and leaves both strings unchanged.
            _Result = True
        Catch ex As Exception
            Throw ex
        End Try
        Return _Result
    End Function
    ''' <summary>
    ''' Returns the description of the given row, or Nothing if the row is absent or the lookup
    ''' throws.
    ''' </summary>
    Public Shared Function GetDeleteConfiqurationParentId(ByVal pServiceConfiqLevelID As Long, ByVal dc As BrareVio) As String

        Dim pServiceConfiq As PI_ChecklistConfiguration = Nothing

        Dim pDescription As String = Nothing
        Try
            pServiceConfiq = dc.PI_ChecklistConfigurations.FirstOrDefault(Function(a) a.ID = pServiceConfiqLevelID)

            If Not pServiceConfiq Is Nothing Then
                ' A row whose Description is Nothing makes ToString throw, which the Catch turns
                ' into Nothing.
                pDescription = pServiceConfiq.Description.ToString()
            End If
            Return pDescription
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Shared Function GetConfiguredBookmark(ByVal strBookmark As String) As IQueryable(Of PI_ChecklistConfiguration)
        ' The filter is deferred and runs against the database only when the caller enumerates the
        ' result.
        Dim lsBook As IQueryable(Of PI_ChecklistConfiguration) = GetData.Where(Function(a) a.BookMarkName IsNot Nothing AndAlso a.BookMarkName = strBookmark)
        Return lsBook
    End Function
    Public Function UpdateChecklistConfig(ByVal intCheckListId As Long) As Boolean
        Dim blnSucceed As Boolean
        ' A fresh context is used here, so the change is submitted independently of
        ' BaseData.DataContext.
        Dim objDc As New BrareVio
        ' The id must exist; if FirstOrDefault finds no row, the assignment throws before anything
        ' is saved.
        objDc.PI_ChecklistConfigurations.FirstOrDefault(Function(a) a.ID = intCheckListId).BookMarkName = Nothing
        objDc.SubmitChanges()
        blnSucceed = True
        Return blnSucceed
    End Function
    Public Shared Function CheckFormulaConfigured(ByVal ID_PI_FormulaHeader As Long) As Boolean
        Dim lsform As IQueryable(Of PI_ChecklistConfiguration) = GetData.Where(Function(a) a.ID_PI_FormulaHeader = ID_PI_FormulaHeader)
        ' Count runs as a server-side query, so the method answers whether any configuration row
        ' uses this formula header.
        If lsform.Count() > 0 Then
            Return True
        End If
        Return False
    End Function
End Class
