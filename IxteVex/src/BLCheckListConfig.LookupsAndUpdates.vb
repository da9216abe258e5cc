' Turns checklist configuration rows from the data layer into BLCheckListConfig lists, and writes
' edited configurations back through DLCheckListConfig. Most lookups pass a data-layer query
' result through Getdata with an agenda id. Several then hand the list to
' RefreshExecutionDetailsInConfiquration, which stamps the agenda id on each item and, for type
' "A" items, records whether an execution record exists. The formula helpers read
' PI_FormulaDetails rows in ID order and return either one expression string or detail objects.
' Insert and update methods map through MapToDataLayer first and then overwrite selected fields.
' The paged lookups share a ByRef recordCount that is counted only when it comes in as zero.
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports WELMERIA.Utilities

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

#Region "Functions"
    ''' <summary>
    ''' Concatenates all detail rows of one formula header into one expression string. Any
    ''' exception, including a database failure, is logged and returned as an empty string, which is
    ''' the same result a header with no rows gives.
    ''' </summary>
    Private Shared Function GetFormulaExpression(ByVal formulaHeaderId As Long) As String
        Try
            Dim resultExp As String = String.Empty
            Dim lstFormulaDetails As New List(Of PI_FormulaDetail)
            Using currentDataContext As New BrareVio
                ' ToList runs the query while the context is still open; the loop below then works
                ' on rows already in memory after the context is disposed.
                lstFormulaDetails = (From a In currentDataContext.PI_FormulaDetails Where a.ID_PI_FormulaHeader = formulaHeaderId Order By a.ID).ToList()
            End Using

            For Each formulaDetails In lstFormulaDetails
                If formulaDetails.Expressions = "D" Then
                    ' A detail whose expression is "D" becomes a placeholder named after its own
                    ' ID. Details "D" (ID 5), "+", "D" (ID 7) give "KEY_5+KEY_7". Rows are joined
                    ' in ascending ID order.
                    resultExp = resultExp + "KEY_" + formulaDetails.ID.ToString()
                Else
                    ' Any expression other than "D" is appended exactly as stored, with no
                    ' separator added.
                    resultExp = resultExp + formulaDetails.Expressions
                End If

            Next
            Return resultExp
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the detail rows of one header as BLFormulaConfigDetails in ascending ID order. A
    ''' header ID of zero or less skips the database and returns an empty list. There is no Try
    ''' here, so database errors reach the caller, unlike GetFormulaExpression.
    ''' </summary>
    Private Shared Function GetFormulaConfig(ByVal formulaHeaderId As Long) As List(Of BLFormulaConfigDetails)
        Dim resultExp As String = String.Empty
        Dim lstFormulaDetails As New List(Of PI_FormulaDetail)
        Dim lstBlFormula As New List(Of BLFormulaConfigDetails)
        Dim objDetail As New BLFormulaConfigDetails
        If formulaHeaderId > 0 Then
            Using currentDataContext As New BrareVio
                lstFormulaDetails = (From a In currentDataContext.PI_FormulaDetails Where a.ID_PI_FormulaHeader = formulaHeaderId Order By a.ID).ToList()
            End Using

            ' Copies each column one to one, including the creator and modifier audit fields, so
            ' callers get the stored rows unchanged.
            lstBlFormula = (From formulaDetails In lstFormulaDetails Select New BLFormulaConfigDetails() With
                              {
                                  .dbID = formulaDetails.ID,
                                  .dbID_PI_FormulaHeader = formulaDetails.ID_PI_FormulaHeader,
                                  .dbExpressions = formulaDetails.Expressions,
                                  .dbValue = formulaDetails.Value,
                                  .dbCreatorUserID = formulaDetails.CreatorUserID,
                                  .dbCreationDate = formulaDetails.CreationDate,
                                  .dbModifierUserID = formulaDetails.ModifierUserID,
                                  .dbModifiedDate = formulaDetails.ModifiedDate
                                  }).ToList()
        End If
        Return lstBlFormula
    End Function

    ''' <summary>
    ''' Builds a one-item list holding a placeholder entry: ID -1, empty description, no parent,
    ''' active, unique code 0.
    ''' </summary>
    Private Shared Function GetDefaultData() As List(Of BLCheckListConfig)
        Dim lstChecklists As List(Of BLCheckListConfig)
        lstChecklists = New List(Of BLCheckListConfig)
        lstChecklists.Add(New BLCheckListConfig() With {.dbID = -1, .dbDescription = String.Empty, .dbParentId = Nothing, .dbIsActive = True, .dbUniqueCode = 0})
        Return lstChecklists
    End Function

    ''' <summary>
    ''' This will fetch all the checklistconfgiuration which are active.
    ''' </summary>
    ''' <param name="p_CheckListID">Parent CheckList</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetAllChecklistConfiguration(Optional ByVal p_CheckListID As Long = 0) As List(Of BLCheckListConfig)
        Dim checklistconfig As List(Of BLCheckListConfig)
        ' Asks for the whole list of the checklist by passing 0 as the configuration id, and
        ' passes 0 as the agenda id, so no agenda-specific data is requested.
        checklistconfig = Getdata(DLCheckListConfig.GetConfiqurationList(p_CheckListID, 0), 0)
        Return checklistconfig
    End Function

    Public Function GetConfiqurationParentSet(pParentId As Long, pChecklistID As Integer) As List(Of BLCheckListConfig)
        ' A positive parent id selects the parent-set query. Otherwise the first-level query runs.
        ' In that branch, pParentId is passed as the second positional argument, so it fills
        ' pAgendaMendorId and the callee's pParentId keeps its default 0. Because this branch runs
        ' only when pParentId is zero or less, the agenda id passed is that same non-positive
        ' value.
        Return If(pParentId > 0, Getdata(DLCheckListConfig.GetConfiqurationParentSet(pChecklistID, pParentId), 0), GetConfiqurationFirstLevelFullSet(pChecklistID, pParentId))
    End Function

    Private Function GetConfiqurationFirstLevelFullSet(pCheckListID As Long, Optional pAgendaMendorId As Integer = 0, Optional pParentId As Long = 0) As List(Of BLCheckListConfig)
        ' The data-layer call takes the checklist id first and the parent id second. The agenda id
        ' goes only to Getdata.
        Return Getdata(DLCheckListConfig.GetConfiqurationFirstLevelFullSet(pCheckListID, pParentId), pAgendaMendorId)
    End Function

    Public Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pParentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        Dim lstHolder As New List(Of BLCheckListConfig)

        Try
            ' Loads the first-level set and then adds execution state. Any exception is logged by
            ' message only and Nothing is returned, so callers must check for Nothing rather than
            ' expect an empty list.
            lstHolder = Getdata(DLCheckListConfig.GetConfiqurationFirstLevelFullSet(PChecklistId, pParentID), pAgendaMendorId)
            Return RefreshExecutionDetailsInConfiquration(pAgendaMendorId, lstHolder)
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Return Nothing
        End Try
    End Function

    Public Function GetConfiqurationParentSetWithExecutionSet(PChecklistId As Long, pParentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        Dim lstHolder As New List(Of BLCheckListConfig)

        Try
            ' Same flow as the initial-set method, but it uses the parent-set query for pParentID.
            ' Errors likewise give Nothing.
            lstHolder = Getdata(DLCheckListConfig.GetConfiqurationParentSet(PChecklistId, pParentID), pAgendaMendorId)

            Return RefreshExecutionDetailsInConfiquration(pAgendaMendorId, lstHolder)
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Return Nothing
        End Try

    End Function

    Public Function GetConfiqurationCurrentSetWithExecution(pCurrentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        Dim lstHolder As New List(Of BLCheckListConfig)
        ' This method has no Try, so exceptions from the query or the execution lookups propagate
        ' to the caller.
        lstHolder = Getdata(DLCheckListConfig.GetConfiqurationCurrentSetWithExecution(pCurrentID), pAgendaMendorId)
        Return RefreshExecutionDetailsInConfiquration(pAgendaMendorId, lstHolder)
    End Function

    Public Function GetConfiqurationByChecklistConfigId(pCurrentID As Long, pAgendaMendorId As Integer) As BLCheckListConfig
        Dim lstHolder As New BLCheckListConfig
        ' FirstOrDefault gives Nothing when the query returns no items, and the object created on
        ' the previous line is then discarded. No execution refresh is applied here.
        lstHolder = Getdata(DLCheckListConfig.GetConfiqurationCurrentSetWithExecution(pCurrentID), pAgendaMendorId).FirstOrDefault
        Return lstHolder
    End Function

    ''' <summary>
    ''' Changes the items in place and returns the same list instance. With an agenda id of zero or
    ''' less, nothing is touched. Example: agenda 12 and a type "A" item with ID 40 call
    ''' GetExecutionDetailsId(40, 12). A result of 55 sets dbIsExecuted True; Nothing or 0 sets it
    ''' False.
    ''' </summary>
    Public Function RefreshExecutionDetailsInConfiquration(pAgendaMendorId As Integer, LstConfiqList As List(Of BLCheckListConfig)) As List(Of BLCheckListConfig)
        If pAgendaMendorId > 0 Then
            For Each resultObj As BLCheckListConfig In LstConfiqList
                resultObj.dbAgendamentorId_DormeVelAgendamentor = pAgendaMendorId
                ' Only type "A" items with a positive ID trigger a database lookup, one call per
                ' item. Other items get only the agenda id.
                If resultObj.dbID > 0 And resultObj.dbType = "A" Then

                    resultObj.dbID_ChecklistExecutionDetails = DLCheckListConfig.GetExecutionDetailsId(resultObj.dbID, pAgendaMendorId)
                    ' OrElse checks for Nothing before the zero comparison, and both Nothing and 0
                    ' mean no execution record.
                    If resultObj.dbID_ChecklistExecutionDetails Is Nothing OrElse resultObj.dbID_ChecklistExecutionDetails = 0 Then
                        resultObj.dbIsExecuted = False
                    Else
                        resultObj.dbIsExecuted = True
                    End If
                End If
            Next
        End If
        Return LstConfiqList
    End Function

    ''' <summary>
    ''' Get the List of service configiration based on Checklist id  
    ''' </summary>
    ''' <param name="pCheckListId">Checklistid</param>
    ''' <param name="pCheckListConfiqid">Checklist Configurationid </param>
    ''' <returns>List of CHecklist Config</returns>
    ''' <remarks></remarks>
    Public Shared Function GetConfiqurationList(pCheckListId As Long, pCheckListConfiqid As Integer) As List(Of BLCheckListConfig)
        Dim checklistconfig As List(Of BLCheckListConfig)
        ' Passes Nothing as the agenda id and applies no execution refresh.
        checklistconfig = Getdata(DLCheckListConfig.GetConfiqurationList(pCheckListId, pCheckListConfiqid), Nothing)
        Return checklistconfig
    End Function

    ''' <summary>
    ''' This fucntion is used to fetch configuration for Move To.
    ''' This fetch all the checklist for chid=checlist and pid=checklist selected.
    ''' </summary>
    ''' <param name="checklistID">Request CheCklist</param>
    ''' <param name="movetoID">Selected MoveTo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMoveToConfigureationList(checklistID As Integer, movetoID As Integer) As List(Of BLCheckListConfig)
        Dim checklistconfig As List(Of BLCheckListConfig)
        ' Move-to lookup that goes straight through Getdata, with no agenda id and no execution
        ' refresh.
        checklistconfig = Getdata(DLCheckListConfig.GetMoveToConfigureationList(checklistID, movetoID), Nothing)
        Return checklistconfig
    End Function

    Public Shared Function GetConfiqurationListExist(pCheckListId As Long, pCheckListConfiqid As Integer) As Boolean
        Dim checklistconfig As List(Of BLCheckListConfig)
        checklistconfig = Getdata(DLCheckListConfig.GetConfiqurationList(pCheckListId, pCheckListConfiqid), Nothing)
        ' Only positive IDs count, so negative-ID placeholder entries such as the -1 item from
        ' GetDefaultData are ignored if present.
        If checklistconfig.Where(Function(a) a.dbID > 0).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetAllChildsForParent(pParentid As Long) As List(Of BLCheckListConfig)
        ' CInt throws an OverflowException for a parent id outside the Integer range.
        Return Getdata(DLCheckListConfig.GetAllPIChildConfiqurationList(CInt(pParentid)), Nothing).ToList()
    End Function

    Public Function GetChecklistConfigurations(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        Dim checklistconfig As List(Of BLCheckListConfig)
        Dim checklistconfigDB As New DLCheckListConfig
        ' The total is queried only when the caller passes 0 and is written back through ByRef.
        ' Example: the first page passes 0 and gets 37, and later pages pass 37 to skip the count
        ' query.
        If recordCount = 0 Then
            recordCount = DLCheckListConfig.GetCheckListConfigCount(checklistId)
        End If

        If recordCount > 0 Then
            checklistconfig = Getdata(checklistconfigDB.GetChecklistConfigurations(checklistId, pageSize, startIndex), 0).ToList()
            Return RefreshExecutionDetailsInConfiquration(pAgendaMendorId, checklistconfig)
        Else
            ' A zero total, or a negative recordCount passed in, returns Nothing without loading
            ' any page.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Fecth All the configuaratiosn , This is used on the Define visual management
    ''' </summary>
    ''' <param name="checklistId"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="startIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChecklistConfigurationsLite(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        Dim checklistconfig As List(Of BLCheckListConfig)
        Dim checklistconfigDB As New DLCheckListConfig
        If recordCount = 0 Then
            recordCount = DLCheckListConfig.GetCheckListConfigCount(checklistId)
        End If

        If recordCount > 0 Then
            ' Uses GetdataLite with the same paging and count handling as the full version, but
            ' applies no execution refresh, so the execution fields stay as GetdataLite sets them.
            checklistconfig = GetdataLite(checklistconfigDB.GetChecklistConfigurations(checklistId, pageSize, startIndex), 0).ToList()
            Return checklistconfig

        Else
            Return Nothing
        End If
    End Function

    Public Function GetChecklistConfigurationsNew(checklistId As Integer, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)

        Dim checklistconfig As List(Of BLCheckListConfig)
        Dim checklistconfigDB As New DLCheckListConfig
        ' Unpaged overload with no count check, so it does not return Nothing by itself for an
        ' empty checklist.
        checklistconfig = Getdata(checklistconfigDB.GetChecklistConfigurations(checklistId), 0).ToList()
        Return RefreshExecutionDetailsInConfiquration(pAgendaMendorId, checklistconfig)
    End Function

    ''' <summary>
    ''' Get the List of  specific Sevice conifuration data based on Config id
    ''' </summary>
    ''' <param name="pServiceConfiqid">ServiceConfiqid</param>
    ''' <returns>List of Ser</returns>
    ''' <remarks></remarks>
    Public Function GetChildConfiqurationList(pServiceConfiqid As Integer) As List(Of BLCheckListConfig)
        ' Returns only the leaf children of a configuration. For each child from the data layer,
        ' it counts rows whose ParentId equals that child's ID, and keeps the child only if the
        ' count is zero. The returned objects carry only dbID. Example: children 10 and 11, where
        ' 11 has child 20, yields just ID 10.
        Dim lstDictionaryChecklistConfig As New List(Of PI_ChecklistConfiguration)
        Dim resultObj As New BLCheckListConfig()
        Using currentDataContext As New BrareVio
        lstDictionaryChecklistConfig = (From a In DLCheckListConfig.GetAllPIChildConfiqurationList(pServiceConfiqid) Select a).ToList()
        Dim checklistconfig As New List(Of BLCheckListConfig)
        For Each checklist As PI_ChecklistConfiguration In lstDictionaryChecklistConfig

            ' Runs one count query per child on the context opened above. The context is disposed
            ' when the Return inside the Using block exits.
            If (From a In currentDataContext.PI_ChecklistConfigurations Where a.ParentId = checklist.ID Select a.ID).Count() = 0 Then
                resultObj = New BLCheckListConfig()
                resultObj.dbID = CInt(checklist.ID)
                checklistconfig.Add(resultObj)
            End If
        Next
        Return checklistconfig
        End Using
    End Function

    Public Function GetInitalParent(p_intChildId As Long) As Long

        ' Delegates directly to the data layer.
        Return DLCheckListConfig.GetInitalParent(p_intChildId)
    End Function

    ''' <summary>
    ''' Insert the conficuration record and returns the ID of the record
    ''' </summary>
    ''' <param name="pPropList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertConfiqurationList(pPropList As BLCheckListConfig) As Long
        Dim data As New PI_ChecklistConfiguration
        ' Maps the shared fields first, then copies the insert-only fields: temporary existing
        ' ids, creator, alert image and report template. The result is whatever
        ' DLCheckListConfig.InsertConfiqurationList returns for the new record.
        data = MapToDataLayer(pPropList, data)
        data.tmpExistingServConfiqId = pPropList.dbtmpExistingServConfiqId
        data.tmpExistingParentId = pPropList.dbtmpExistingParentId
        data.CreatorUserId = pPropList.dbCreatorUserId
        data.Alert_Image_Url = pPropList.dbAlert_image_Url
        data.RelatorioTemplateId_DormeVelRelatorioTemplate = pPropList.dbRelatorioTemplateId_DormeVelRelatorioTemplate
        Return DLCheckListConfig.InsertConfiqurationList(data, False)
    End Function

    Public Function UpdateChecklistConfigAlterImage(pPropList As BLCheckListConfig) As Boolean
        Dim data As New PI_ChecklistConfiguration
        data = MapToDataLayer(pPropList, data)
        data.ID = pPropList.dbID
        ' Alert_Image_Url is set to Nothing after mapping, so this update clears the alert image
        ' whatever pPropList holds.
        data.Alert_Image_Url = Nothing
        Return DLCheckListConfig.UpdateChecklistConfigAlterImage(data)
    End Function

    Public Function UpdateChecklistConfigPreAttachedImage(pPropList As BLCheckListConfig) As Boolean
        ' Skips MapToDataLayer and sets only ID and Alert_Image_Url, taking the URL from
        ' dbPre_AttachedImage. Every other field of data keeps its default value.
        Dim data As New PI_ChecklistConfiguration
        data.ID = pPropList.dbID
        data.Alert_Image_Url = pPropList.dbPre_AttachedImage
        Return DLCheckListConfig.UpdateChecklistConfigPreAttachedImage(data)

    End Function

    Public Function UpdateConfiqurationList(pPropList As BLCheckListConfig) As Boolean
        Dim data As New PI_ChecklistConfiguration
        data = MapToDataLayer(pPropList, data)
        ' ID is set after mapping.
        data.ID = pPropList.dbID
        ' These fields are assigned after mapping, so they take pPropList's values whatever
        ' MapToDataLayer set for them.
        data.ModifierUserId = pPropList.dbModifierUserId
        data.AlternateText = pPropList.dbAlternateText
        data.Alert_Image_Url = pPropList.dbAlert_image_Url
        data.DefaultDesc = pPropList.dbDefaultDesc
        data.RelatorioTemplateId_DormeVelRelatorioTemplate = pPropList.dbRelatorioTemplateId_DormeVelRelatorioTemplate
        Return DLCheckListConfig.UpdateConfiqurationList(data)
    End Function
#End Region

End Class
