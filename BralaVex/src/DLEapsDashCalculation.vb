''' <summary>
''' Counts distinct service-type IDs and builds a filtered query over status-history rows, reading
''' from the shared DataContext or from a new BrareVio. The two counters run at once, while the
''' status-history method returns a deferred query that is read only when the caller enumerates it.
''' </summary>
Public Class DLEapsDashCalculation
    Inherits BaseData

    ''' <summary>
    ''' Gets the check list count.
    ''' </summary>
    ''' <param name="ServiceGroupID">The service group ID.</param>
    Public Shared Function GetCheckListCount(ByVal ServiceGroupID As List(Of Long?)) As Long
        Dim q As Linq.IQueryable(Of DormeVelMastserviceType)
        With DataContext
            q = .DormeVelMastserviceTypes
        End With
        ' Each matching ServiceTypeId is converted to Int32 before Distinct, so repeated types
        ' count once: matching rows with types 5, 5 and 7 give 2.
        Return (From a In q Where ServiceGroupID.Contains(a.PIServiceTypeId) Select Convert.ToInt32(a.ServiceTypeId)).Distinct.Count
    End Function

    ''' <summary>
    ''' Gets the product count.
    ''' </summary>
    ''' <param name="ProductGroupID">The product group ID.</param>
    Public Shared Function GetproductCount(ByVal ProductGroupID As List(Of Long?)) As Long
        Dim q As Linq.IQueryable(Of PI_TblMasterServiceType)
        With DataContext
            q = .PI_TblMasterServiceTypes
        End With
        ' The filter and the projection use the same column, so the result is how many of the
        ' requested IDs occur in the table.
        Return (From a In q Where ProductGroupID.Contains(a.PIServiceTypeId) Select Convert.ToInt32(a.PIServiceTypeId)).Distinct.Count
    End Function

    ''' <summary>
    ''' Gets the deleted records from status history.
    ''' </summary>
    ''' <param name="p_Statusid">The p_ statusid.</param>
    ''' <param name="p_dtfromDate">The p_dtfrom date.</param>
    ''' <param name="p_dtToDate">The p_dt to date.</param>
    ''' <param name="p_ProductGroupID">The p_ product group ID.</param>
    Public Shared Function GetDeletedRecordsfromStatusHistory(ByVal p_Statusid As Long, ByVal p_dtfromDate As Date?, ByVal p_dtToDate As Date?, ByVal p_ProductGroupID As Long?, Optional p_LstProductGroupId As List(Of Integer) = Nothing, Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of PI_StatusHistory)
        ' The query is tied to this new context and runs only when the caller enumerates the
        ' result.
        Dim dc As New BrareVio()
        Dim objStatusHist As IQueryable(Of PI_StatusHistory)

        ' A null p_ProductGroupID makes the comparison Nothing, which AndAlso treats as False, so
        ' the branches that need that ID are skipped.
        If p_ProductGroupID > 0 AndAlso Not p_LstProductGroupId Is Nothing Then

            ' When both are given, a row matches if its service type equals the single ID or
            ' appears in the list.
            objStatusHist = From a In dc.PI_StatusHistories _
                            Where a.StatusID = p_Statusid _
                        And (a.PIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupID Or p_LstProductGroupId.Contains(a.PIServiceTypeId_PI_TblMasterServiceType)) _
                            Select a

        ElseIf Not p_LstProductGroupId Is Nothing Then

            objStatusHist = From a In dc.PI_StatusHistories
                        Where a.StatusID = p_Statusid _
                        And p_LstProductGroupId.Contains(a.PIServiceTypeId_PI_TblMasterServiceType)
                    Select a

        ElseIf p_ProductGroupID > 0 Then

            objStatusHist = From a In dc.PI_StatusHistories _
                            Where a.StatusID = p_Statusid _
                              And a.PIServiceTypeId_PI_TblMasterServiceType = p_ProductGroupID _
                            Select a
        Else
            ' With no product filter, only the status ID narrows the rows.
            objStatusHist = From a In dc.PI_StatusHistories _
                            Where a.StatusID = p_Statusid _
                            Select a
        End If

        ' Each date bound is added only when supplied and is inclusive, on top of whichever branch
        ' was chosen.
        If p_dtfromDate Is Nothing = False Then
            objStatusHist = objStatusHist.Where(Function(a) a.StatusDate >= p_dtfromDate)
        End If

        If p_dtToDate Is Nothing = False Then
            objStatusHist = objStatusHist.Where(Function(a) a.StatusDate <= p_dtToDate)
        End If

        Return objStatusHist
    End Function

End Class
