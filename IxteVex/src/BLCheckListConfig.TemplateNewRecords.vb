' Finds checklist configuration rows that exist in a checklist's template but have not yet been
' added to the checklist. The checklist's service type leads to its parent type. Only when that
' parent is a template are the two sets of template unique codes compared, and the parent's rows
' with the missing codes are returned as lookup items.
Imports PI.Utilities
Imports BralaVex
Imports BralaVex.Repositories
Imports PI.Logging

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness


    ''' <summary>
    ''' Get new records that exist in template but not in checklist
    ''' </summary>
    Public Function GetNewRecordsInTemplateChecklist(checklistId As Long) As List(Of BLLookupItems)
        ' This list is returned empty when the service type is not found, has no positive id, or
        ' has a parent that is not a template.
        Dim blrv As New List(Of BLLookupItems)
        ' The argument is used as the checklist's service type id.
        Dim checklistTypeId = checklistId
        Dim serviceType As New BLServiceTypes
        Dim newTemplateCodes As New List(Of Integer)
        Dim tempRecords As New List(Of Integer)
        Dim checklistRecords As New List(Of Integer)

        Using ServiceRepostry As New BrareVio
            serviceType = BLServiceTypes.GetServiceType(checklistTypeId).FirstOrDefault
            'Check whether checklist is auto generated
            If serviceType IsNot Nothing AndAlso serviceType.dbServiceTypeId > 0 Then
                ' FirstOrDefault yields the default value when no parent row matches, so the
                ' template branch is skipped.
                Dim templateGenerated = (From a In ServiceRepostry.DormeVelMastserviceTypes Where (a.ServiceTypeId = serviceType.dbParentId) Select a.IsTemplate).FirstOrDefault()
                If templateGenerated Then
                    'Get records exists in template
                    tempRecords = (From a In ServiceRepostry.PI_ChecklistConfigurations Where (a.ServiceTypeID_DormeVelMastServiceType = serviceType.dbParentId) Select a.TemplateUniqueCode.GetValueOrDefault(0)).ToList()
                    'Get records for checklist
                    checklistRecords = (From a In ServiceRepostry.PI_ChecklistConfigurations Where (a.ServiceTypeID_DormeVelMastServiceType = checklistTypeId) AndAlso (Not a.TemplateUniqueCode Is Nothing) Select a.TemplateUniqueCode.GetValueOrDefault(0)).ToList()
                    'Get new part from template
                    newTemplateCodes = (tempRecords.Except(checklistRecords)).ToList()

                    ' Example: template codes 1, 2, 3 and checklist code 2 give new codes 1 and 3,
                    ' so the template's rows with those codes are returned with their own IDs,
                    ' descriptions, types and parent IDs.
                    blrv = (From a In ServiceRepostry.PI_ChecklistConfigurations.Where(Function(a) (a.ServiceTypeID_DormeVelMastServiceType = serviceType.dbParentId) And (newTemplateCodes.Contains(a.TemplateUniqueCode)))
                                    Select New BLLookupItems With {
                                        .Value = a.ID,
                                        .Description = a.Description,
                                        .SubDescription = a.Type,
                                        .IDParent = a.ParentId
                                       }).ToList
                End If

            End If
        End Using

        Return blrv
    End Function


End Class
