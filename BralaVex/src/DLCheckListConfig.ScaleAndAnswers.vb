' Reads checklist configuration data from the BrareVio context: scale maxima, parent descriptions,
' child items and top-level items for an execution. Checklist items form a tree through ParentId,
' and most lookups walk one level of it. Each method creates its own context, so calls share no
' state and can run in any order. The methods returning IQueryable give back deferred queries that
' run only when enumerated, while the execution lookup builds its list before its context is
' disposed.
Partial Public Class DLCheckListConfig
    Inherits BaseData
    Public Shared Function GetMaxScaleValue(ByVal pCheckListId As Long) As Decimal
        Dim db As New BrareVio
        Dim ItemsQuery = From CC In db.PI_ChecklistConfigurations
                         Join MS In db.PI_TblMastScales On CC.ScaleID_PI_tblMastScale Equals MS.ScaleId
                         Where CC.ServiceTypeID_DormeVelMastServiceType = pCheckListId And CC.Type = "A"
                         Order By MS.Scale Descending
                         Select MS.Scale
        ' The scales are sorted descending, so the first value is the largest one among "A" type
        ' items for this service type.
        Dim result As Nullable(Of Decimal) = ItemsQuery.FirstOrDefault
        ' When no item matches, the result is replaced by zero, so callers never get Nothing.
        If Not result.HasValue Then
            result = New Nullable(Of Decimal)(0)
        End If
        Return result.Value
    End Function

    Public Shared Function GetParentDescription(parentId As Long) As String
        Dim db As New BrareVio

        Dim Query = From a In GetData()
                    Where a.ID = parentId Select a.Description
        ' Gives Nothing when no item has this ID.
        Dim result = Query.FirstOrDefault()

        Return result
    End Function

    Public Shared Function GetChecklistConfigurationTypesInfo(ByVal ChecklistId As Long, ByVal pType As Boolean, ByVal DecimalOrNumeric As Boolean) As IQueryable(Of PI_ChecklistConfiguration)
        Dim db = New BrareVio
        Dim ItemsQuery = Nothing

        ' False joins on the type table and keeps only items that are not free text and whose type
        ' flag matches pType.
        If DecimalOrNumeric = False Then
            ItemsQuery = From CC In db.PI_ChecklistConfigurations
                         Join MT In db.PI_TblMastTypes On CC.TypeID_PI_TblMastTypes Equals MT.TypeId
                         Where MT.Type = pType And CC.ParentId = ChecklistId And CC.IsFreeText = False
                         Select CC
        Else
            ' True ignores pType and keeps free-text children whose FreeTextType is "N" or "DE".
            ItemsQuery = From CC In db.PI_ChecklistConfigurations
                         Where CC.ParentId = ChecklistId And (CC.FreeTextType = "N" Or CC.FreeTextType = "DE")
                         Select CC
        End If

        Return ItemsQuery
    End Function

    Public Shared Function GetDefaultAnswers(ByVal ChecklistId As Long) As IQueryable(Of PI_ChecklistConfiguration)
        Dim db = New BrareVio
        Dim ItemsQuery = From CC In db.PI_ChecklistConfigurations
                         Where CC.ParentId = ChecklistId
                         Select CC

        Return ItemsQuery
    End Function
    Public Shared Function GetChecklistConfigurationListbyExecutionID(ByVal executionId As Long) As List(Of PI_ChecklistConfiguration)
        Dim QueryData As List(Of PI_ChecklistConfiguration)
        Using DB As New BrareVio
            ' ToList runs inside Using so that the rows are loaded before DB is disposed. Only
            ' root items (ParentId Nothing) with the execution's service type are kept.
            QueryData = (From CE In DB.PI_ChecklistExecutions
                         Join CC In DB.PI_ChecklistConfigurations On CE.ServiceTypeID_DormeVelMastServiceType Equals CC.ServiceTypeID_DormeVelMastServiceType
                         Where CE.ID = executionId AndAlso CC.ParentId Is Nothing
                         Select CC).ToList
        End Using
        Return QueryData
    End Function
End Class
