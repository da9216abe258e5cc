''' <summary>
''' Checklist assignment data access. Writes go through the inherited DataContext, while GetData and
''' the duplicate checks each open their own BrareVio.
''' </summary>
Public Class DLChecklistManagement
    Inherits BaseData
    ''' <summary>
    ''' Each call builds its own BrareVio and returns the table as an unexecuted query, so rows read
    ''' through it belong to that new context rather than the inherited DataContext.
    ''' </summary>
    Public Function GetData() As IQueryable(Of PI_ChecklistManagement)
        Dim DC As New BrareVio
        Return DC.PI_ChecklistManagements

    End Function
    ''' <summary>
    ''' The entity is queued on the inherited DataContext and saved at once; the ID is read only
    ''' after SubmitChanges, so it holds whatever value the submit wrote back to the object.
    ''' </summary>
    Public Function InsertCheckListManagement(ByVal Chklistinfo As PI_ChecklistManagement) As Long
        Dim _DataContext As BrareVio = DataContext
        _DataContext.PI_ChecklistManagements.InsertOnSubmit(Chklistinfo)
        _DataContext.SubmitChanges()
        Return Chklistinfo.ID
    End Function
    ''' <summary>
    ''' Writes a changed checklist assignment by pairing the caller's object with the stored row and
    ''' letting the context work out which columns differ.
    ''' </summary>
    Public Function UpdateCheckListManagement(ByVal Chklistinfo As PI_ChecklistManagement) As Long
        Dim _DataContext As BrareVio = DataContext
        Dim originalCheckListManagement As New PI_ChecklistManagement
        ' The stored row comes from GetData's separate context, so it is not tracked by
        ' _DataContext and can serve as the original version in Attach.
        originalCheckListManagement = GetData.Where(Function(a) a.ID = Chklistinfo.ID).FirstOrDefault
        Chklistinfo.ID = originalCheckListManagement.ID
        ' Attach with an original marks the caller's object as modified against that loaded row,
        ' so SubmitChanges updates the columns whose values differ between the two.
        _DataContext.PI_ChecklistManagements.Attach(Chklistinfo, originalCheckListManagement)
        _DataContext.SubmitChanges()
        Return Chklistinfo.ID
    End Function
    Public Function DeleteChecklistitems(ByVal ChllstManagementid As Long) As Long
        Try
            Dim _DataContext As BrareVio = DataContext
            ' The row is soft-deleted by setting IsDeleted; nothing is removed from the table.
            Dim update = (From a In _DataContext.PI_ChecklistManagements Where a.ID = ChllstManagementid Select a).FirstOrDefault()
            If update IsNot Nothing Then
                update.IsDeleted = True
            End If
            _DataContext.SubmitChanges()
            ' When no row has this ID, update is Nothing here and 0 is returned, after
            ' SubmitChanges has already run with nothing to save.
            If update Is Nothing Then Return 0
            Return update.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True when no other row has the same service type, request type, natureza, both
    ''' inspection flags and checklist id, ignoring rows whose ID_Verticals is null. IsDeleted is
    ''' not checked here, so soft-deleted rows still count as matches.
    ''' </summary>
    Public Function CheckDuplicateChecklistManagement(ByVal ChecklistManagementid As Long, ByVal ServiceTypeId As Long, ByVal RequestTypeId As Long, ByVal Naturezaid As Long, ByVal NewInspeccao As Boolean, ByVal Reinspeccao As Boolean, ByVal checklistid As Long) As Boolean
        Dim _DataContext As New BrareVio
        If RequestTypeId = 0 Then
            RequestTypeId = 0
        End If

        ' The ID filter leaves out the row being edited: when record 5 is saved with unchanged
        ' values and only row 5 matches, the count is 0 and True is returned.
        If (From a In _DataContext.PI_ChecklistManagements Where a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.ID_PI_RequestType = RequestTypeId _
            And a.NaturezaId_DormeVelMastNatureza = Naturezaid And a.NewInspection = NewInspeccao _
                And a.ReInspection = Reinspeccao And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.ID_Verticals IsNot Nothing And a.ID <> ChecklistManagementid Select a).Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True when no active row with a non-null ID_Verticals clashes on service type,
    ''' checklist id, brand, natureza and technician. An ID above 0 means edit mode; otherwise the
    ''' set of supplied optional values selects the query.
    ''' </summary>
    Public Function CheckDuplicateChecklistManagement_Car(ByVal ChecklistManagementid As Long, ByVal ServiceTypeId As Long, ByVal BrandID As Long?, ByVal Naturezaid As Long?, ByVal checklistid As Long, ByVal Techncian As Long?) As Boolean
        ' Starting at 0 means that in create mode, when none of brand, natureza or technician is
        ' above 0, no branch runs and the result is True.
        Dim Count As Integer = 0
        Dim _DataContext As New BrareVio
        If ChecklistManagementid > 0 Then
            ' Object.Equals is used so that a Nothing argument can pair with a null column as well
            ' as a value with an equal value, excluding the record's own ID.
            Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And Object.Equals(a.BrandID_PI_EconomicActivities, BrandID) _
                     And Object.Equals(a.NaturezaId_DormeVelMastNatureza, Naturezaid) And a.ServiceTypeId_DormeVelMastServiceType = checklistid And Object.Equals(a.Employeeid_DormeVelEmployeeBasics, Techncian) _
                     And a.ID_Verticals.HasValue And a.ID <> ChecklistManagementid Select a).Count()
        Else
            ' Branches are tried from most to fewest supplied values, with 0 treated like Nothing.
            ' Each column the branch does not supply must be null in the row. For example, brand
            ' 3, no natureza and technician 7 reach the query at 75, which looks for brand 3, a
            ' null natureza and employee 7.
            If Techncian.HasValue AndAlso Techncian > 0 AndAlso BrandID.HasValue AndAlso BrandID > 0 AndAlso Naturezaid.HasValue AndAlso Naturezaid > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities = BrandID _
                         And a.NaturezaId_DormeVelMastNatureza = Naturezaid And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics = Techncian _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf BrandID.HasValue AndAlso BrandID > 0 AndAlso Naturezaid.HasValue AndAlso Naturezaid > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities = BrandID _
                         And a.NaturezaId_DormeVelMastNatureza = Naturezaid And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics Is Nothing _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf BrandID.HasValue AndAlso BrandID > 0 AndAlso Techncian.HasValue AndAlso Techncian > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities = BrandID _
                         And a.NaturezaId_DormeVelMastNatureza Is Nothing And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics = Techncian _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf Naturezaid.HasValue AndAlso Naturezaid > 0 AndAlso Techncian.HasValue AndAlso Techncian > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities Is Nothing _
                         And a.NaturezaId_DormeVelMastNatureza = Naturezaid And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics = Techncian _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf BrandID.HasValue AndAlso BrandID > 0 Then
                ' Only a brand was given, so both natureza and employee must be null for a row to
                ' match.
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities = BrandID _
                         AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics Is Nothing _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf Techncian.HasValue AndAlso Techncian > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities Is Nothing _
                         AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics = Techncian _
                         And a.ID_Verticals.HasValue Select a).Count()
            ElseIf Naturezaid.HasValue AndAlso Naturezaid > 0 Then
                Count = (From a In _DataContext.PI_ChecklistManagements Where a.IsDeleted = False AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId And a.BrandID_PI_EconomicActivities Is Nothing _
                         AndAlso a.NaturezaId_DormeVelMastNatureza = Naturezaid And a.ServiceTypeId_DormeVelMastServiceType = checklistid And a.Employeeid_DormeVelEmployeeBasics Is Nothing _
                         And a.ID_Verticals.HasValue Select a).Count()
            End If
        End If
        ' A count of 0 means no conflicting active row exists, so the combination may be saved.
        If Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
