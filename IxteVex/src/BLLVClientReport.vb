' Flattens a tree of checklist configuration entries, read level by level from BLCheckListConfig,
' into one list of LVCheckList items by depth-first recursion, and declares a three-value
' InspectionType enumeration.
Imports System.Data
Imports WELMERIA.Utilities
Imports System.Runtime.Serialization

Imports BralaVex

Imports PI.Logging
Imports PI.Utilities

<DataContract()> _
Public Class BLLVClientReport
    Inherits BaseBusiness

    ''' <summary>
    ''' Appends each configuration entry whose parent is lngParentId to lstCheckList, so every
    ''' parent lands ahead of its own descendants.
    ''' </summary>
    Private Sub PrepareCheckListConfiguration(ByVal lngParentId As Nullable(Of Long), ByVal checklistId As Long, ByRef lstCheckList As List(Of LVCheckList))
        Dim oLstChkConfig As New List(Of BLCheckListConfig)
        Dim objBlChklstConfig As New BLCheckListConfig
        oLstChkConfig = objBlChklstConfig.GetConfiqurationParentSet(lngParentId, checklistId)
        Dim objLvCheckList As LVCheckList
        For Each item As BLCheckListConfig In oLstChkConfig
            objLvCheckList = New LVCheckList

            objLvCheckList.CheckListConfigId = item.dbID
            objLvCheckList.Description = item.dbDescription
            objLvCheckList.IsCritical = item.dbIs_Critical
            objLvCheckList.ParentId = item.dbParentId
            objLvCheckList.Type = item.dbType
            lstCheckList.Add(objLvCheckList)
            ' Only type "L" entries are expanded; the recursion reuses checklistId and the same
            ' list, so all levels accumulate in one place.
            If objLvCheckList.Type = "L" Then
                PrepareCheckListConfiguration(objLvCheckList.CheckListConfigId, checklistId, lstCheckList)
            End If
        Next

    End Sub

    Enum InspectionType
        All = 1
        Execution = 2
        NoExecution = 3
    End Enum

End Class
