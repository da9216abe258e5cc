' Toggles the IsActive flag of a checklist configuration record together with related records in
' its parent/child hierarchy, and offers thin lookups that pass straight to DLCheckListConfig.
' SaveShowHideConfiguration loads every configuration of the given checklist into memory once.
' Four recursive helpers then walk ParentId links over that list and append IDs to a shared
' configIds list. Only after the walk are the collected records re-queried, updated and saved in
' one SubmitChanges call, so the helpers never touch the database.
Imports System.Runtime.InteropServices

Imports BralaVex

Imports System.Collections.Generic
Imports System.Web
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.WordReport
Imports PI.Utility

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness
    ''' <summary>
    ''' Returns the data layer's String result for a checklist and question pair unchanged.
    ''' </summary>
    Public Function CheckReportTemplate(pCheckListID As Long, pQuestionID As Long) As String
        Return DLCheckListConfig.GetExistsReportTemplateQuestion(pCheckListID, pQuestionID)
    End Function

    ''' <summary>
    ''' This question-only overload also differs by return type, passing back the data layer's Long
    ''' as is.
    ''' </summary>
    Public Function CheckReportTemplate(pQuestionID As Long) As Long
        Return DLCheckListConfig.CheckTemplateisExists(pQuestionID)
    End Function

    ''' <summary>
    ''' Get Checklist configuration list for Execution..
    ''' </summary>
    Public Function GetChecklistConfigurationListbyExecutionID(executionId As Long) As List(Of PI_ChecklistConfiguration)
        Return DLCheckListConfig.GetChecklistConfigurationListbyExecutionID(executionId)
    End Function

    ''' <summary>
    ''' Save Configuration - Show Hide Question
    ''' </summary>
    ''' <param name="id">ID of the configuration Record</param>
    ''' <param name="isActive">Status in True or false</param>
    ''' <param name="checklistId">Checklist to check with other execution</param>
    Public Function SaveShowHideConfiguration(id As Long, isActive As Boolean, checklistId As Integer) As List(Of Long)
        Try
            Dim configIds As List(Of Long) = New List(Of Long)()
            Dim lstChecklistConfig As List(Of PI_ChecklistConfiguration)
            Using dbContext As BrareVio = New BrareVio
                ' The hierarchy walk sees only this checklist's records, with their state as
                ' loaded here, before any IsActive change.
                lstChecklistConfig = (From a In dbContext.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = checklistId
                                     Select a).ToList()

                'update configIds list based on hierarchy 
                configIds.Add(id)
                ' Activating shows the whole ancestor chain and every descendant. Deactivating
                ' hides every descendant, but hides an ancestor only when it has no active child.
                If isActive Then
                    GetParentsForSetActive(id, isActive, lstChecklistConfig, configIds)
                    GetChildsForSetActive(id, isActive, lstChecklistConfig, configIds)
                Else

                    GetParentsForSetInActive(id, isActive, lstChecklistConfig, configIds)
                    GetChildsForSetInActive(id, isActive, lstChecklistConfig, configIds)
                End If


                'fetch all config from configIds list
                Dim updatedChecklistConfig = (From a In dbContext.PI_ChecklistConfigurations Where configIds.Contains(a.ID) Select a).ToList()

                'update config
                updatedChecklistConfig.ForEach(Sub(chconfig)
                                                   ' Every collected record gets the same flag,
                                                   ' including records that already had it.
                                                   chconfig.IsActive = isActive
                                               End Sub)

                ' Submit the change to the database.            
                dbContext.SubmitChanges()

            End Using

            ' The IDs start with id, followed by ancestors or descendants in the order the walk
            ' added them.
            Return configIds
        Catch ex As Exception
            ' An error occured while getting 
            Throw ex
        End Try
    End Function

    Private Sub GetParentsForSetActive(id As Long, isActive As Boolean, lstChecklistConfig As List(Of PI_ChecklistConfiguration), ByRef configIds As List(Of Long))

        'update parent config id
        Dim parentConfigId = (From a In lstChecklistConfig Where a.ID = id _
                                                    Select a.ParentId.GetValueOrDefault(0)).FirstOrDefault()

        ' A null ParentId, or an id not found in the loaded list, yields 0 and ends the upward
        ' walk.
        If parentConfigId > 0 Then
            configIds.Add(parentConfigId)

            GetParentsForSetActive(parentConfigId, isActive, lstChecklistConfig, configIds)

        End If
    End Sub

    Private Sub GetChildsForSetActive(pId As Long, isActive As Boolean, lstChecklistConfig As List(Of PI_ChecklistConfiguration), ByRef configIds As List(Of Long))

        ' Rows with a null ParentId never match this comparison, so root records are never
        ' collected as children.
        Dim lstConfigIds = (From a In lstChecklistConfig Where a.ParentId = pId Select a.ID).ToList()

        For Each configId In lstConfigIds
            configIds.Add(configId)

            ' The walk is depth-first: for 5 with children 6 and 7, where 6 has child 8, the IDs
            ' are added as 6, 8, 7.
            GetChildsForSetActive(configId, isActive, lstChecklistConfig, configIds)
        Next
    End Sub

    Private Sub GetParentsForSetInActive(pId As Long, isActive As Boolean, lstChecklistConfig As List(Of PI_ChecklistConfiguration), ByRef configIds As List(Of Long))

        'update parent config id
        Dim parentConfigId = (From a In lstChecklistConfig Where a.ID = pId _
                                                    Select a.ParentId.GetValueOrDefault(0)).FirstOrDefault()

        If parentConfigId > 0 Then
            'Get config id list of childs (with isActive = 1)
            Dim lstConfigIds = (From a In lstChecklistConfig Where a.ParentId = parentConfigId And a.IsActive = 1 Select a.ID).ToList()

            ' The parent is hidden only when none of its children is active, and the same check
            ' then repeats one level higher.
            If lstConfigIds.Count = 0 Then
                configIds.Add(parentConfigId)

                GetParentsForSetInActive(parentConfigId, isActive, lstChecklistConfig, configIds)
            End If

        End If
    End Sub

    Private Sub GetChildsForSetInActive(pId As Long, isActive As Boolean, lstChecklistConfig As List(Of PI_ChecklistConfiguration), ByRef configIds As List(Of Long))

        Dim lstConfigIds = (From a In lstChecklistConfig Where a.ParentId = pId Select a.ID).ToList()

        ' Unlike the parent step, every descendant is hidden whatever its current flag.
        For Each configId In lstConfigIds
            configIds.Add(configId)

            GetChildsForSetInActive(configId, isActive, lstChecklistConfig, configIds)
        Next
    End Sub
End Class
