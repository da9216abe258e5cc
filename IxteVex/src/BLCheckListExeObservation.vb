' Business-layer record for observations recorded against a checklist execution, carried over WCF
' data contracts and filled from data-context query rows. Reads go through the
' DLCheckListExeObservation query methods and are projected into new instances of this class, so
' one instance is one observation row or one configured observation column. Inserting first clears
' the execution's existing observations, then maps the given instances back to
' PI_ChecklistExecutionObservation entities for the data layer. GetObservationColumns builds the
' column layout, loading list choices for list-type columns, and the last method flattens an
' execution's observation texts into a single block of text.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLCheckListExeObservation
    Inherits BaseBusiness

    'Private Variables
#Region "Private Variables"

    ''' <summary>
    ''' Starts at Long.MaxValue rather than zero, as does the configuration id below; an instance
    ''' whose id is never assigned reports that value.
    ''' </summary>
    Private _dbID As Long = 9223372036854775807
    ''' <summary>
    ''' Integer.MaxValue is the starting value here and for the row number, even though this field
    ''' is a Long.
    ''' </summary>
    Private _dbID_PI_ChecklistExecutionDetails As Long = 2147483647
    Private _dbObserId_PI_TblMastObservation As String
    Private _dbRowNumber As Integer = 2147483647
    Private _dbObservationText As String = String.Empty
    Private _dbDataType As String = String.Empty
    Private _dbObservationHead As String = String.Empty
    Private _dbID_PI_ChecklistConfiguration As Long = 9223372036854775807

#End Region

    'Public Variables
#Region "Public Variables"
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
    Public Property dbID_PI_ChecklistExecutionDetails() As Long
        Get
            Return _dbID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionDetails = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRowNumber() As Integer?
        Get
            Return _dbRowNumber
        End Get
        Set(ByVal value As Integer?)
            _dbRowNumber = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObserId_PI_TblMastObservation() As String
        Get
            Return _dbObserId_PI_TblMastObservation
        End Get
        Set(ByVal value As String)
            _dbObserId_PI_TblMastObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObservationHead() As String
        Get
            Return _dbObservationHead
        End Get
        Set(ByVal value As String)
            _dbObservationHead = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObservationText() As String
        Get
            Return _dbObservationText
        End Get
        Set(ByVal value As String)
            _dbObservationText = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDataType() As String
        Get
            Return _dbDataType
        End Get
        Set(ByVal value As String)
            _dbDataType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistConfiguration() As Long
        Get
            Return _dbID_PI_ChecklistConfiguration
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistConfiguration = value
        End Set
    End Property

    'List Items
    <DataMember()> _
    Public Property ListItems As New List(Of String)

#End Region


    ''' <summary>
    ''' Uses the navigation property for the execution-detail id and puts the master observation's
    ''' description into dbObservationText, unlike GetCheckListExecutionObservationData, which keeps
    ''' the stored text there and puts the description in dbObservationHead.
    ''' </summary>
    Private Shared Function Getdata(ByVal QryObservationdata As IQueryable(Of PI_ChecklistExecutionObservation)) As List(Of BLCheckListExeObservation)
        Return (From a In QryObservationdata
                  Select New BLCheckListExeObservation With {
                            .dbID = a.ID,
                            .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                            .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation,
                            .dbRowNumber = a.RowNumber,
                            .dbObservationText = a.PI_TblMastObservation.Description}).ToList()
    End Function

    ''' <summary>
    ''' Description:Insert service execution Observation data
    ''' </summary>
    Public Function InsertCheckListExecutionObservationDetails(ByVal p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional ByVal m_intChecklistExecutionId As Long = 0) As Boolean
        ' Runs before any check and its result is ignored, so the delete with observation id 0
        ' (the same call DeleteServiceExecutionObservation makes) happens even when nothing is
        ' inserted afterwards.
        DLCheckListExeObservation.DeleteExecutionObservationProcess(m_intChecklistExecutionId, 0)
        ' Stays False when the execution's configuration has no checklist observations, so the
        ' method returns False without inserting.
        Dim _blnStatus As Boolean
        Dim dataContext As New BrareVio
        ' Counts joined rows of the execution and the checklist observations defined for its
        ' configuration; any count above zero allows the insert.
        Dim _execution = (From CED In dataContext.PI_ChecklistExecutionDetails _
                          Join CO In dataContext.PI_CheckListObservations On CED.ID_PI_ChecklistConfiguration Equals CO.ServiceConfiqID _
                          Where CED.ID = m_intChecklistExecutionId).Count
        If _execution > 0 Then
            Dim lstCheckListData As New List(Of PI_ChecklistExecutionObservation)
            ' Each item's dbObservationText must be non-Nothing, because ToString is called on it.
            ' Any "12:00:00 AM" text is removed, so a date value ending in that midnight time
            ' keeps only its date part and the space before it.
            lstCheckListData = (From a In p_lstServExecutionObs
                                Select New PI_ChecklistExecutionObservation With {
                                    .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails,
                                    .ObserId_PI_TblMastObservation = a.dbObserId_PI_TblMastObservation,
                                    .RowNumber = a.dbRowNumber,
                                    .ObservationText = a.dbObservationText.ToString().Replace("12:00:00 AM", String.Empty)}).ToList
            _blnStatus = DLCheckListExeObservation.InsertCheckListExecutionObservationDetails(lstCheckListData)
        End If
        Return _blnStatus
    End Function


    Public Function GetCheckListExecutionObservationData(ByVal p_intCheckListExecutionDetailsId As Long,
                                                         ByVal p_intObservationID As Long) As List(Of BLCheckListExeObservation)

        Dim _lstExeServiceObsData As New List(Of BLCheckListExeObservation)
        Dim qryCheckListExecutionData = DLCheckListExeObservation.GetCheckListExecutionObservationData(p_intCheckListExecutionDetailsId, p_intObservationID)
        ' Each stored row becomes one instance, with the master observation's description as the
        ' heading and its ColumnType as the data type.
        Return (From a In qryCheckListExecutionData
                      Select New BLCheckListExeObservation With {
                                .dbID = a.ID,
                                .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails,
                                .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation,
                                .dbObservationHead = a.PI_TblMastObservation.Description,
                                 .dbDataType = a.PI_TblMastObservation.ColumnType,
                                .dbObservationText = a.ObservationText,
                                .dbRowNumber = a.RowNumber}).ToList
    End Function

    Public Function DeleteServiceExecutionObservation(ByVal m_intCheckListExecution As Long, ByVal m_intObservationID As Long) As Boolean
        ' Passing 0 as the observation id repeats the call that the insert method makes before
        ' inserting.
        Return DLCheckListExeObservation.DeleteExecutionObservationProcess(m_intCheckListExecution, m_intObservationID)
    End Function

    Public Function DeleteTableData_row(ByVal executionDetailsId As Long, ByVal rowNumber As Long) As Boolean
        Return DLCheckListExeObservation.DeleteTableData_row(executionDetailsId, rowNumber)
    End Function


    Public Function GetObservationColumns(ByVal m_intChecklistConfiqId As Integer, Optional ByVal p_ExistingColumns As List(Of BLCheckListExeObservation) = Nothing) As List(Of BLCheckListExeObservation)

        Dim existingObservationIds As New List(Of Long)

        If p_ExistingColumns IsNot Nothing Then
            ' Observation ids are held as strings and converted with Convert.ToInt64; a Nothing id
            ' becomes 0 and non-numeric text throws FormatException. Distinct removes repeated ids
            ' before they go to the data layer.
            existingObservationIds = (From x In p_ExistingColumns Select Convert.ToInt64(x.dbObserId_PI_TblMastObservation)).Distinct.ToList()
        End If
        Dim qry = DLCheckListExeObservation.GetObservationColumns(m_intChecklistConfiqId, existingObservationIds)

        Dim lstServObsData As New List(Of BLCheckListExeObservation)

        ' A null RowOrderId becomes 0, so unordered columns sort first, and ties are broken by ID.
        ' For example, rows (2, ID 5), (null, ID 9) and (2, ID 3) come out as ID 9, ID 3, ID 5.
        ' ListItems is filled per row, so each "L" column runs its own query.
        Return (From a In qry
                Select New BLCheckListExeObservation With {
                    .dbObservationText = a.PI_TblMastObservation.Description,
                    .dbRowNumber = a.RowOrderId.GetValueOrDefault(0),
                    .dbDataType = a.PI_TblMastObservation.ColumnType,
                    .dbObserId_PI_TblMastObservation = a.IDObservationColumns,
                    .dbID = a.ID,
                    .ListItems = Me.GetListItems(a.PI_TblMastObservation.ColumnType, a.IDObservationColumns),
                    .dbID_PI_ChecklistConfiguration = m_intChecklistConfiqId}).Distinct.OrderBy(Function(a) a.dbRowNumber).ThenBy(Function(a) a.dbID).ToList
    End Function

    ''' <summary>
    ''' Only column type "L" has choices, read from PI_TblObservationDetails through a new data
    ''' context on each call; any other type gets an empty list, never Nothing.
    ''' </summary>
    Private Function GetListItems(ByVal columnType As String, ByVal columnId As Integer) As List(Of String)
        Dim lstItems As New List(Of String)
        If columnType = "L" Then
            Dim dataContext As New BrareVio
            lstItems = (From a In dataContext.PI_TblObservationDetails
                       Where a.ObserId_PI_TblMastObservation = columnId
                       Select a.ListItem
                       ).ToList
        End If
        Return lstItems
    End Function
    Public Function GetCheckListExecutionObservationDataforMivomex(ByVal p_intCheckListExecutionDetailsId As Long, ByVal pObservationText As String, ByVal pdbDescricaoIntervencao As String) As List(Of String)
        Dim BsObservationText As String = String.Empty
        Dim objExecutionDetailBS As New BLCheckListExecutionDetails

        ' The configuration details for the execution begin the result block.
        Dim ConfiqDetailString As String = objExecutionDetailBS.GetConfigurationDetailsByExecutionID(p_intCheckListExecutionDetailsId) & Environment.NewLine
        ' All observations of the execution (observation id 0), ordered by RowNumber, each later
        ' followed by a newline.
        Dim lstCheckListdata = (From a In DLCheckListExeObservation.GetCheckListExecutionObservationData(p_intCheckListExecutionDetailsId, 0)
                                Order By a.RowNumber
                               Select a.ObservationText).ToList

        For Each eachrow In lstCheckListdata
            BsObservationText = BsObservationText & eachrow & Environment.NewLine
        Next

        ' Because every row adds a newline, this is empty only when the execution has no
        ' observation rows, and then an empty list is returned.
        If BsObservationText = String.Empty Then
            lstCheckListdata.Clear()
            Return lstCheckListdata
        Else
            ' With VB string comparison, a Nothing pObservationText counts as empty and is
            ' skipped. With config text C, description D, observation text P and rows a and b, the
            ' result is C, D, P, a and b, each on its own line.
            If pObservationText <> String.Empty Then
                pObservationText = pObservationText & Environment.NewLine
                ConfiqDetailString = ConfiqDetailString & pdbDescricaoIntervencao & Environment.NewLine & pObservationText & BsObservationText
            Else
                ConfiqDetailString = ConfiqDetailString & pdbDescricaoIntervencao & Environment.NewLine & BsObservationText
            End If
        End If
        ' The query list is reused as the return value and holds just the one combined string.
        lstCheckListdata.Clear()
        lstCheckListdata.Add(ConfiqDetailString)
        Return lstCheckListdata
    End Function
End Class
