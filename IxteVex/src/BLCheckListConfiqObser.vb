Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.VisualBasic

#Region "Class IDs go here - Partial classes"
''' <summary>
''' Business object for one observation column configured on a checklist. dbIdExistInCheckListExe
''' records whether the column already appears in recorded checklist executions, and
''' InsertServiceConfiqObsColumns branches on that flag.
''' </summary>
<DataContract()> _
Public Class BLCheckListConfiqObser
    Inherits Business.BaseBusiness

    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal p_dbID As Integer)
            _dbID = p_dbID
        End Set
    End Property
    Private _dbID As Long = Integer.MaxValue

    <DataMember()> _
   Public Property dbObserID() As Integer
        Get
            Return _dbObserID
        End Get
        Set(ByVal p_dbObserID As Integer)
            _dbObserID = p_dbObserID
        End Set
    End Property
    Private _dbObserID As Integer = Integer.MinValue

    <DataMember()> _
    Public Property dbServiceTypeID_DormeVelMastServiceType() As Integer
        Get
            Return _dbServiceTypeID_DormeVelMastServiceType
        End Get
        Set(ByVal p_dbServiceTypeID_DormeVelMastServiceType As Integer)
            _dbServiceTypeID_DormeVelMastServiceType = p_dbServiceTypeID_DormeVelMastServiceType
        End Set
    End Property
    Private _dbServiceTypeID_DormeVelMastServiceType As Long = Integer.MaxValue

    <DataMember()> _
    Public Property dbIdExistInCheckListExe() As Nullable(Of Boolean)
        Get
            Return _dbIdExistInCheckListExe
        End Get
        Set(ByVal p_dbIdExistInCheckListExe As Nullable(Of Boolean))
            _dbIdExistInCheckListExe = p_dbIdExistInCheckListExe
        End Set
    End Property
    ''' <summary>
    ''' This flag defaults to Nothing, and GetData only ever sets it to True. Rows left at Nothing
    ''' match neither the True nor the False filter in InsertServiceConfiqObsColumns, so they are
    ''' neither updated nor inserted. A caller must set False explicitly to get a row inserted.
    ''' </summary>
    Private _dbIdExistInCheckListExe As Nullable(Of Boolean)

    <DataMember()> _
    Public Property dbRowOrderid() As Nullable(Of Integer)
        Get
            Return _dbRowOrderid
        End Get
        Set(ByVal p_dbRowOrderid As Nullable(Of Integer))
            _dbRowOrderid = p_dbRowOrderid
        End Set
    End Property
    Private _dbRowOrderid As Nullable(Of Integer) = Integer.MaxValue

    <DataMember()> _
     Public Property dbIDObservationColumns() As Integer
        Get
            Return _dbIDObservationColumns
        End Get
        Set(ByVal p_dbIDObservationColumns As Integer)
            _dbIDObservationColumns = p_dbIDObservationColumns
        End Set
    End Property
    Private _dbIDObservationColumns As Integer = Integer.MaxValue

    ''' <summary>
    ''' One value per thread, shared by the calls on that thread. GetObsColumns writes it and GetData
    ''' reads it, so GetData depends on GetObsColumns having set it first.
    ''' </summary>
    <System.ThreadStatic()> _
    Private Shared intCheckListId As Long

    ''' <summary>
    ''' Projects the configured rows, then flags each row whose observation column is used in an
    ''' execution with the same service type and the same configuration.
    ''' </summary>
    Private Shared Function GetData(ByVal iqServiceConfiqMultipleObser As System.Linq.IQueryable(Of Data.PI_CheckListObservation)) As List(Of BLCheckListConfiqObser)
        ' Instantiate Data Context Class
        Dim dcObjectContext As New Data.BrareVio

        ' Fill the List from IQueryable object
        Dim lstServiceConfigMultipleObser As New List(Of BLCheckListConfiqObser)

        lstServiceConfigMultipleObser = (From a In iqServiceConfiqMultipleObser
            Select New BLCheckListConfiqObser() With {
                .dbObserID = a.ID,
                .dbID = a.ServiceConfiqID,
                .dbRowOrderid = a.RowOrderId,
                .dbIDObservationColumns = a.IDObservationColumns
            }).ToList

        'Iterate each record of list and set Boolean value based on checklist execution data
        If intCheckListId > 0 Then
            For Each itemObserlist As BLCheckListConfiqObser In lstServiceConfigMultipleObser
                ' Runs one Count query per row. intCheckListId holds the configuration's service
                ' type ID, not a checklist ID, which is why it is compared with
                ' ServiceTypeID_DormeVelMastServiceType.
                If (From a In dcObjectContext.PI_ChecklistExecutionObservations
                   Where (a.ObserId_PI_TblMastObservation = itemObserlist.dbIDObservationColumns) And (a.PI_ChecklistExecutionDetail.ServiceTypeID_DormeVelMastServiceType = intCheckListId) And (a.PI_ChecklistExecutionDetail.ID_PI_ChecklistConfiguration = itemObserlist.dbID)).Count > 0 Then
                    itemObserlist.dbIdExistInCheckListExe = True
                End If
            Next
        End If

        ' Return Sub-Service Config object/data
        Return lstServiceConfigMultipleObser
    End Function

    ''' <summary>
    ''' Saves in three steps: update used rows, call the delete, then insert new rows. It always
    ''' returns 1, whatever the row counts.
    ''' </summary>
    Public Function InsertServiceConfiqObsColumns(ByVal pServiceConfiqId As Integer, ByVal plstServiceConfiqObsColumns As List(Of BLCheckListConfiqObser)) As Long
        Dim dcObjectContext As New Data.BrareVio
        Dim lstServiceConfigItems As New List(Of Data.PI_CheckListObservation)

        ' ------------------------------------------------------------------------------------
        'If already observation configured then update the observation configured for particular service
        ' -------------------------------------------------------------------------------------
        lstServiceConfigItems = (From a In plstServiceConfiqObsColumns
                                 Where (a.dbIdExistInCheckListExe = True) Select New Data.PI_CheckListObservation() With {.ID = a.dbObserID, .ServiceConfiqID = a.dbID, .RowOrderId = a.dbRowOrderid, .IDObservationColumns = a.dbIDObservationColumns}).ToList

        If lstServiceConfigItems.Count > 0 Then
            Data.DLCheckListConfiqObser.UpdateServiceConfqObsColumns(lstServiceConfigItems)
        End If


        ' -------------------------------------------------------------------------------------------------------------------------------------
        ' Delete the observation from table which is newly configured
        ' --------------------------------------------------------------------------------------------------------------------------------------
        Dim intExistingId As New List(Of Integer)

        intExistingId = (From a In plstServiceConfiqObsColumns
                                Where (a.dbIdExistInCheckListExe = True) Select a.dbObserID).ToList()
        ' An empty input list calls the delete with Nothing. A non-empty list in which no row is
        ' used does the same.
        If intExistingId.Count > 0 Then
            Data.DLCheckListConfiqObser.DeleteServiceConfiqObsColumns(pServiceConfiqId, dcObjectContext, intExistingId)
        Else
            Data.DLCheckListConfiqObser.DeleteServiceConfiqObsColumns(pServiceConfiqId, dcObjectContext, Nothing)

        End If

        ' ------------------------------------------------------------------------------------------------------------------
        ' Insert new observation , only which is newly added , which is not already exist in table
        ' ------------------------------------------------------------------------------------------------------------------
        lstServiceConfigItems = New List(Of Data.PI_CheckListObservation)
        ' Only rows flagged False are inserted, and all of them take pServiceConfiqId.
        lstServiceConfigItems = (From a In plstServiceConfiqObsColumns
                                 Where (a.dbIdExistInCheckListExe = False) Select New Data.PI_CheckListObservation() With {.ID = a.dbObserID, .ServiceConfiqID = pServiceConfiqId, .RowOrderId = a.dbRowOrderid, .IDObservationColumns = a.dbIDObservationColumns}).ToList

        If lstServiceConfigItems.Count > 0 Then
            Data.DLCheckListConfiqObser.InsertServiceConfqObsColumns(lstServiceConfigItems)
        End If

        Return 1
    End Function

    ' Gets all available Observation Columns
    Public Function GetObsColumns(ByVal pCheckListConfiqID As Integer) As List(Of BLCheckListConfiqObser)
        Dim dcObjectContext As New Data.BrareVio

        ' Creates a session context when none exists, before any data layer call.
        If ServiceSession.CurrentContext Is Nothing Then
            ServiceSession.CreateNewBasicContext()
        End If

        ' Get available Observation Columns in the system 
        Dim iqServiceConfiqMultipleObsColumns As IQueryable(Of Data.PI_CheckListObservation) = Data.DLCheckListConfiqObser.GetObsColumns(pCheckListConfiqID)
        ' This must run before GetData, which reads the shared field set here. A result of 0 turns
        ' off the usage check.
        intCheckListId = (From a In dcObjectContext.PI_ChecklistConfigurations
                         Where a.ID = pCheckListConfiqID
                         Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault


        ' Get Data object using System.Linq.IQueryable object for binding ObservationColums
        Dim lstServiceConfiqMultipleObser As List(Of BLCheckListConfiqObser) = GetData(iqServiceConfiqMultipleObsColumns)

        ' Return Observation Columns
        Return lstServiceConfiqMultipleObser
    End Function

End Class
#End Region
