' Bulk-imports checklist configuration rows and offers lookups over checklist configuration data.
' The import walks the input list in order and builds one PI_ChecklistConfiguration per row that
' has a description. For each such row it resolves the parent, inserts the record through
' DLCheckListConfig and keeps the new ID so that later rows can attach to it. Levels ("L") parent
' questions and questions ("Q") parent answers ("A"), so a parent row must come before its
' children. The other functions wrap data-layer queries, converting results with Getdata, or
' logging and rethrowing errors.
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports WELMERIA.Utilities

Partial Public Class BLCheckListConfig
     Inherits BaseBusiness


#Region "checklistconfig"
    ''' <summary>
    ''' BULK INSERTION OF CHECKLIST CONFIGURATION
    ''' </summary>
    Public Function ImportChecklistConfiguration(ByVal intMaxLevel As Integer, ByVal lstChecklistConfig As List(Of BLCheckListConfig)) As Boolean
        ' Holds the ID returned by the latest insert, which feeds the parent trackers below.
        Dim intRes As Long = 0
        Dim lngParentId As Long = 0
        ' ID of the last level inserted in this run, used as the fallback parent for questions;
        ' starts at 0, so a question with no earlier level gets ParentId 0.
        Dim lngParentLevel As Long = 0
        ' ID of the last question inserted in this run; every following answer is attached to it.
        Dim lngQuestion As Long = 0
        ' VB array bounds are inclusive, so the slots are 0 through intMaxLevel.
        Dim arParentIDs(intMaxLevel) As Integer
        Dim intlevel As Int32 = 1

        ' One data context serves all parent lookups in the loop.
        Dim ObjDC As New BrareVio

        For Each ors In lstChecklistConfig

            Dim objChk As New PI_ChecklistConfiguration
            'Skip insertion if Description is empty
            If ors.dbDescription IsNot Nothing And Not ors.dbDescription = "" Then
                objChk.CreatorUserId = ors.dbCreatorUserId
                objChk.Description = ors.dbDescription
                objChk.RiskFactorRequired = ors.dbRiskFactorRequired
                objChk.IsFreeText = ors.dbIsFreeText
                objChk.HideInReportGen = ors.dbHideInReportGen
                objChk.MultipleAnswers = ors.dbMultipleAnswers
                objChk.Type = CType(ors.dbType, Char)
                objChk.ServiceTypeID_DormeVelMastServiceType = ors.dbServiceTypeID_DormeVelMastServiceType
                objChk.IsActive = 1
                objChk.Is_Critical = ors.dbIs_Critical
                objChk.IsMandatory = ors.dbIsMandatory
                objChk.BookMarkName = ors.dbBookMarkname
                objChk.Alert = ors.dbAlert
                objChk.DefaultDesc = ors.dbDefaultDesc
                objChk.ID_PI_FormulaHeader = ors.dbID_PI_FormulaHeader
                objChk.Terminate = ors.dbTerminate
                objChk.RepeatLQ = ors.dbRepeatLQ
                objChk.SendToERP = ors.dbSendToERP
                objChk.TextoQueixaCliente = ors.dbTextoQueixaCliente
                objChk.DescricaoIntervencao = ors.dbDescricaoIntervencao
                objChk.PedidoCliente = ors.dbPedidoCliente
                objChk.AvariaImobilizante = ors.dbAvariaImobilizante
                objChk.IncludeObservation = ors.dbIncludeObservation
                objChk.ID_PI_Articles = ors.dbID_PI_Articles
                objChk.ID_PI_Tag = ors.dbID_PI_Tag
                objChk.ID_PI_ChecklistKPI = ors.dbID_PI_ChecklistKPI
                objChk.IsForceTask = ors.dbIsForceTask
                objChk.TaskType = ors.dbTaskType
                objChk.Clause = ors.dbClause
                objChk.FreeTextType = ors.dbFreeTextType
                objChk.CriticalCombinationRequired = ors.dbCriticalCombinationRequired
                Dim serviceTypeId As Integer = ors.dbServiceTypeID_DormeVelMastServiceType


                ' A level with no dbParentId is a top-level level and keeps a Nothing parent.
                If ors.dbType = "L" And ors.dbParentId Is Nothing Then
                    objChk.ParentId = ors.dbParentId
                ElseIf ors.dbType = "L" Then

                    ' The parent is found by description: the matching configuration in the same
                    ' service type with the highest CreatorUserId, then the highest ID.
                    ' FirstOrDefault yields 0 when nothing matches, and that falls through to a
                    ' Nothing parent.
                    If ors.ParentLevel.Length > 0 Then
                        Dim intParentLevel As Integer = (From CHK In ObjDC.PI_ChecklistConfigurations
                                                    Where CHK.DormeVelMastserviceType.ServiceTypeId = serviceTypeId AndAlso CHK.Description = ors.ParentLevel
                                                    Order By CHK.CreatorUserId Descending, CHK.ID Descending
                                                    Select CHK.ID).FirstOrDefault()
                        If intParentLevel > 0 Then
                            objChk.ParentId = intParentLevel
                        Else
                            objChk.ParentId = Nothing
                        End If
                    Else
                        objChk.ParentId = Nothing
                    End If

                ElseIf ors.dbType = "Q" Then
                    If ors.ParentLevel.Length > 0 Then
                        ' Questions match only level rows. With no match or an empty ParentLevel
                        ' they fall back to the last level inserted here. Example: L "Engine" and
                        ' then Q with ParentLevel "" gives the question the ID of "Engine".
                        Dim intParentLevel As Integer = (From CHK In ObjDC.PI_ChecklistConfigurations
                                                    Where CHK.DormeVelMastserviceType.ServiceTypeId = serviceTypeId AndAlso CHK.Description = ors.ParentLevel AndAlso CHK.Type = "L"
                                                    Order By CHK.CreatorUserId Descending, CHK.ID Descending
                                                    Select CHK.ID).FirstOrDefault()

                        If intParentLevel > 0 Then
                            objChk.ParentId = intParentLevel
                        Else
                            objChk.ParentId = lngParentLevel
                        End If
                    Else
                        objChk.ParentId = lngParentLevel
                    End If

                    objChk.ID_PI_PassCutoffConfiguration = ors.dbID_PI_PassCutoffConfiguration
                    objChk.IsUndeletable = ors.dbIsUndeletable
                ElseIf ors.dbType = "A" Then
                    ' Answers take no lookup; they always attach to the most recent question of
                    ' this import.
                    objChk.ParentId = lngQuestion
                    objChk.TypeID_PI_TblMastTypes = ors.dbTypeID_PI_TblMastTypes
                    objChk.ScaleID_PI_tblMastScale = ors.dbScaleID_PI_tblMastScale
                    objChk.ID_PI_PassCutoffConfiguration = ors.dbID_PI_PassCutoffConfiguration
                    objChk.CorrectiveActions = ors.dbCorrectiveActions
                End If


                ' The returned ID becomes the parent reference for later rows in the list.
                intRes = DLCheckListConfig.InsertConfiqurationList(objChk, False)

                'Check if CheckList Type is Levels then only store Level Parent Id
                If ors.dbType = "L" Then
                    ' The count rises before the bound check, so the first level is checked as 2
                    ' <= intMaxLevel.
                    intlevel = intlevel + 1
                    If ors.dbParentId Is Nothing And intlevel <= intMaxLevel Then
                        arParentIDs(0) = intRes
                    ElseIf ors.dbParentId IsNot Nothing And intlevel <= intMaxLevel Then
                        ' The dbParentId value is used directly as the index, so it must lie
                        ' within 0 to intMaxLevel.
                        arParentIDs(ors.dbParentId.Value) = intRes
                    End If
                End If

                If ors.dbType = "L" Then
                    lngParentLevel = intRes
                End If

                If ors.dbType = "Q" Then
                    lngQuestion = intRes
                End If
            End If
            objChk = Nothing
            ' This runs for every row, skipped ones included. Example: with intMaxLevel 5, two
            ' level rows bring intlevel to 3, and it resets to 1.
            If intMaxLevel = intlevel + 2 Then
                intlevel = 1
            End If
        Next

        ' True whenever the loop finishes; exceptions from the inserts reach the caller.
        Return True
    End Function

    Public Function CheckFormulaConfigured(ByVal ID_PI_FormulaHeader As Int64) As Boolean
        Try
            Return DLCheckListConfig.CheckFormulaConfigured(ID_PI_FormulaHeader)
        Catch ex As Exception
            ' Any failure in the check reads as True, the same as a configured formula.
            Return True
        End Try
    End Function

    Public Shared Function GetMaxScaleValue(ByVal pCheckListId As Int64) As Long
        ' Converts the data-layer result to Int64 for the caller.
        Return Convert.ToInt64(DLCheckListConfig.GetMaxScaleValue(pCheckListId))
    End Function

    Public Shared Function GetTypesPositiveORNegativeAnswer(ByVal ChecklistId As Int64, ByVal pType As Boolean, ByVal DecimalOrNumeric As Boolean) As List(Of BLCheckListConfig)
        Try
            ' pType and DecimalOrNumeric pass through unchanged to the data-layer query.
            Return Getdata(DLCheckListConfig.GetChecklistConfigurationTypesInfo(ChecklistId, pType, DecimalOrNumeric), 0)

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Shared Function GetDefaultAnswers(ByVal ChecklistId As Int64) As List(Of BLCheckListConfig)
        Try
            Return Getdata(DLCheckListConfig.GetDefaultAnswers(ChecklistId), 0)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

    Public Function GetChecklistConfigurationData(ByVal checklistConfigurationId As Int64) As BLCheckListConfig
        Try
            ' Filters the data-layer set by ID; Nothing when no row matches.
            Return Getdata(DLCheckListConfig.GetData.Where(Function(a) a.ID = checklistConfigurationId), 0).FirstOrDefault()
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Function GetPassCutoffConfigurationValue(ByVal id_PassConfig As Int64) As String
        Dim PassCutOff As String = String.Empty
        Try
            Dim objDataContext As New BrareVio
            ' IDs of zero or less skip the query and return an empty string. An unknown ID yields
            ' Nothing from FirstOrDefault.
            If (id_PassConfig > 0) Then
                PassCutOff = (From a In objDataContext.PI_PassCutoffConfigurations
                                                        Where a.ID = id_PassConfig
                                                        Select a.Description).FirstOrDefault()
            End If
            Return PassCutOff
        Catch
            ' On error, returns whatever PassCutOff held, the empty string unless the query had
            ' finished.
            Return PassCutOff
        End Try
    End Function

#End Region

End Class
