' Two data-contract business objects for checklist execution results: BLCheckListExeResult holds
' one result view row and BLCheckListExeResultObser holds one observation. Each one maps between
' its own properties and the matching Data entity. Most reads and writes go to
' DLCheckListExeResult or DLCheckListExeResultObser. Two queries instead open a new Data.BrareVio
' context and read it directly. Instance methods never use the instance's own fields; they work
' only on their parameters.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()> _
Public Class BLCheckListExeResult
    Inherits BaseBusiness
    ''' <summary>
    ''' The ID and serial number start at Long.MaxValue rather than zero, so an unassigned value
    ''' stays distinguishable from a stored zero.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    Private _dbID_PI_ChecklistExecutionResult As Long
    Private _dbID_PI_ChecklistExecutionDetails As Long
    Private _dbDescription As String = String.Empty
    ''' <summary>
    ''' These three names have no initializer, so they start as Nothing. Unlike the empty-string
    ''' fields, Getdata never fills them.
    ''' </summary>
    Private _dbProjectname As String
    Private _dbObjectname As String
    Private _dbCheckListname As String
    Private _dbBookMarkname As String = String.Empty
    Private _dbCmpHisBookMarkName As String = String.Empty
    Private _dbSelected As Boolean
    Private _dbSerialNo As Long = Long.MaxValue

    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSerialNo() As Long
        Get
            Return _dbSerialNo
        End Get
        Set(ByVal value As Long)
            _dbSerialNo = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_ChecklistExecutionResult() As Long
        Get
            Return _dbID_PI_ChecklistExecutionResult
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionResult = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_ChecklistExecutionDetails() As Long
        Get
            Return _dbID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionDetails = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSelected() As Boolean
        Get
            Return _dbSelected
        End Get
        Set(ByVal value As Boolean)
            _dbSelected = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectname() As String
        Get
            Return _dbProjectname
        End Get
        Set(ByVal value As String)
            _dbProjectname = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectname() As String
        Get
            Return _dbObjectname
        End Get
        Set(ByVal value As String)
            _dbObjectname = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCheckListname() As String
        Get
            Return _dbCheckListname
        End Get
        Set(ByVal value As String)
            _dbCheckListname = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbBookMarkname() As String
        Get
            Return _dbBookMarkname
        End Get
        Set(ByVal value As String)
            _dbBookMarkname = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCmpHisBookMarkName() As String
        Get
            Return _dbCmpHisBookMarkName
        End Get
        Set(ByVal value As String)
            _dbCmpHisBookMarkName = value
        End Set
    End Property

    ''' <summary>
    ''' Projects each view row into a new BLCheckListExeResult, copying ID, description, selection,
    ''' serial number and both foreign IDs. The name and bookmark properties keep their defaults.
    ''' ToList runs the query at once, so the caller gets a detached list.
    ''' </summary>
    Private Shared Function Getdata(ByVal qryExeResultView As IQueryable(Of Data.PI_CheckListExecutionResultView)) As List(Of BLCheckListExeResult)
        Return (From a In qryExeResultView _
                    Select New BLCheckListExeResult With {.dbID = a.ID, .dbDescription = a.Description, .dbSelected = a.Selected, .dbSerialNo = a.SerialNo, .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails, .dbID_PI_ChecklistExecutionResult = a.ID_PI_ChecklistExecutionResult}).ToList()
    End Function

    ''' <summary>
    ''' Loads the view rows for one execution result ID from the data layer and maps them through
    ''' Getdata.
    ''' </summary>
    Public Function GetExecutionResultView(ByVal p_ExecutionResultId As Long) As List(Of BLCheckListExeResult)
        Dim qryExeResultView As IQueryable(Of Data.PI_CheckListExecutionResultView) = DLCheckListExeResult.GetExecutionResultView(p_ExecutionResultId)

        Return Getdata(qryExeResultView)
    End Function

    Public Function SaveExecutionResultView(ByVal p_LstExeResultView As List(Of BLCheckListExeResult)) As Boolean
        ' Replaces the stored rows for one execution result: it deletes first, then inserts the
        ' list. The execution result ID comes from the first item only, so all items are expected
        ' to share it. An empty list throws on index 0 before anything is deleted. The other two
        ' delete arguments are passed as 0.
        DLCheckListExeResult.DeleteCheckListExeResultView(p_LstExeResultView(0).dbID_PI_ChecklistExecutionResult, 0, 0)
        Dim lst = (From a In p_LstExeResultView Select New PI_CheckListExecutionResultView With {
                        .Description = a.dbDescription, .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails, .ID_PI_ChecklistExecutionResult = a.dbID_PI_ChecklistExecutionResult, .SerialNo = a.dbSerialNo, .Selected = a.dbSelected
                    }).ToList
        If lst.Count > 0 Then
            DLCheckListExeResult.InsertCheckListExeResultView(lst)
        End If
        ' True is returned whenever the calls above return, regardless of what they did.
        Return True
    End Function

    ''' <summary>
    ''' Toggles one view row keyed by the first item's dbID. If that ID exists, the row is deleted
    ''' through the second delete argument and 0 is returned. If it does not exist and the item is
    ''' selected, the whole list is inserted and the insert's return value is passed back. Example:
    ''' dbID 42 already stored leads to a delete and a result of 0.
    ''' </summary>
    Public Function InsertAndUpdateResultview(p_LstExeResultView As List(Of BLCheckListExeResult)) As Long
        Dim returntype As Long
        ' This existence check counts rows on a fresh context rather than going through
        ' DLCheckListExeResult. Only the first item's ID is considered.
        Dim lstCount As Integer = (From a In (New Data.BrareVio).PI_CheckListExecutionResultViews Where a.ID = p_LstExeResultView(0).dbID).Count
        If lstCount > 0 Then
            DLCheckListExeResult.DeleteCheckListExeResultView(0, p_LstExeResultView(0).dbID, 0)
            returntype = 0
        Else
            ' A deselected item with no stored row writes nothing, and returntype stays at its
            ' default of 0.
            If p_LstExeResultView(0).dbSelected Then
                returntype = DLCheckListExeResult.InsertCheckListExeResultView((From a In p_LstExeResultView Select New PI_CheckListExecutionResultView With {
                        .Description = a.dbDescription, .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails, .ID_PI_ChecklistExecutionResult = a.dbID_PI_ChecklistExecutionResult, .SerialNo = a.dbSerialNo, .Selected = a.dbSelected
                    }).ToList)
            End If
        End If
        Return returntype
    End Function

    ''' <summary>
    ''' Builds a full entity, including ID, from the single item and returns whatever the data
    ''' layer's update returns.
    ''' </summary>
    Public Function UpdateResultview(p_LstExeResultView As BLCheckListExeResult) As Long
        Return DLCheckListExeResult.UpdateResultview(New PI_CheckListExecutionResultView With {
                        .ID = p_LstExeResultView.dbID, .Description = p_LstExeResultView.dbDescription, .ID_PI_ChecklistExecutionDetails = p_LstExeResultView.dbID_PI_ChecklistExecutionDetails, .ID_PI_ChecklistExecutionResult = p_LstExeResultView.dbID_PI_ChecklistExecutionResult, .SerialNo = p_LstExeResultView.dbSerialNo, .Selected = p_LstExeResultView.dbSelected
                    })
    End Function

    ''' <summary>
    ''' dbSelected is reused here as a switch for which bookmark column to set. False copies
    ''' dbBookMarkname into BookMarkName, and True copies dbCmpHisBookMarkName into
    ''' CmpHisBookMarkName. dbID is used as the execution result's Id. The same flag travels with
    ''' the entity to the data layer.
    ''' </summary>
    Public Function UpdateBookmarkInCheckListResult(p_LstExeResult As BLCheckListExeResult) As Boolean
        Dim ObjResult As New PI_ChecklistExecutionResult With {.Id = p_LstExeResult.dbID}
        If p_LstExeResult.dbSelected = False Then
            ObjResult.BookMarkName = p_LstExeResult.dbBookMarkname
        Else
            ObjResult.CmpHisBookMarkName = p_LstExeResult.dbCmpHisBookMarkName
        End If

        Return DLCheckListExeResult.UpdateBookmarkInCheckListResult(ObjResult, p_LstExeResult.dbSelected)
    End Function
End Class


''' <summary>
''' Observation text attached to a checklist execution result, loaded, saved and deleted by ID.
''' </summary>
<DataContract()> _
Public Class BLCheckListExeResultObser
    Inherits BaseBusiness
    Private _dbDescription As String = String.Empty
    Private _dbObservation As String = String.Empty
    Private _dbID_PI_ChecklistExecutionResult As Long = Long.MaxValue
    ''' <summary>
    ''' Because the default ID is positive, a new observation must have dbID set to 0 or less to
    ''' reach the insert path in SaveCheckListResultObservation.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObservation() As String
        Get
            Return _dbObservation
        End Get
        Set(ByVal value As String)
            _dbObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistExecutionResult() As Long
        Get
            Return _dbID_PI_ChecklistExecutionResult
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionResult = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Reads observations for one execution result directly from a new context. Descriptions longer
    ''' than 150 characters are cut to their first 150, so a 200-character description arrives as
    ''' 150.
    ''' </summary>
    Public Function GetExecutionResultObservation(ByVal p_ExeResultId As Long) As List(Of BLCheckListExeResultObser)
        Dim qryExeResultView = (From a In (New Data.BrareVio).PI_CheckListExecutionResultViewObsers _
                                Where a.ID_PI_ChecklistExecutionResult = p_ExeResultId _
                                Select New BLCheckListExeResultObser With {
                                    .dbID_PI_ChecklistExecutionResult = a.ID_PI_ChecklistExecutionResult, _
                                    .dbDescription = IIf(a.Description.Length > 150, a.Description.Substring(0, 150), a.Description), _
                                    .dbID = a.ID, _
                                    .dbObservation = a.Observation}).ToList
        Return qryExeResultView
    End Function

    Public Function SaveCheckListResultObservation(ByVal p_LstObservation As BLCheckListExeResultObser) As Long
        Dim returnID As Long
        ' A positive dbID means an existing observation. The stored row is re-read by ID, with 0
        ' passed as the first argument. Its execution result ID and ID are kept, and only
        ' Description and Observation come from the caller. If no row matches, FirstOrDefault
        ' passes Nothing to the save.
        If p_LstObservation.dbID > 0 Then
            returnID = DLCheckListExeResultObser.SaveCheckListResultObservation((From a In DLCheckListExeResultObser.GetExecutionResultObservation(0, p_LstObservation.dbID).ToList _
                                                                            Select New PI_CheckListExecutionResultViewObser With {.ID_PI_ChecklistExecutionResult = a.ID_PI_ChecklistExecutionResult, .ID = a.ID, .Description = p_LstObservation.dbDescription, .Observation = p_LstObservation.dbObservation}).FirstOrDefault)
        Else
            ' For a new observation, no ID is set and the caller's execution result ID links it to
            ' its parent. The save call's return value is handed back unchanged.
            returnID = DLCheckListExeResultObser.SaveCheckListResultObservation(New PI_CheckListExecutionResultViewObser With {
                                                                                .ID_PI_ChecklistExecutionResult = p_LstObservation.dbID_PI_ChecklistExecutionResult, .Description = p_LstObservation.dbDescription, .Observation = p_LstObservation.dbObservation})
        End If
        Return returnID
    End Function


    ''' <summary>
    ''' Delegates deletion by observation ID and returns the data layer's result unchanged.
    ''' </summary>
    Public Function DeleteCheckListResultObservation(p_ObserId As Long) As Boolean
        Return DLCheckListExeResultObser.DeleteCheckListResultObservation(p_ObserId)
    End Function
End Class
