' Moves a checklist execution's company history figures between the data layer and its callers as
' a serializable data contract. Reads go through GetCompanyhistorydetails, which passes the
' data-layer query to Getdata to be projected into instances of this class. Writes go through
' InsertChecklistExecutionCompanyHistory, which checks for an existing row and then maps each
' instance to a PI_CheckListCompanyHistory entity, computing the derived rates on the way. The
' existence check, delete and details-id lookup hand straight off to DLCheckListExeCmpHistory.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()>
Public Class BLCheckListExeCmpHistory
    Inherits BaseBusiness
    ''' <summary>
    ''' Holds the value behind dbAnnuity. Because it is a plain Long, the property reads 0 until
    ''' something is assigned, never Nothing.
    ''' </summary>
    Private _dbAnnuity As Long
    <DataMember()>
    public Property dbID As Long
    <DataMember()>
    public Property dbID_PI_ChecklistExecutionDetails As Long
    ''' <summary>
    ''' Assigning Nothing throws InvalidOperationException, because the setter unwraps value.Value
    ''' into the Long field.
    ''' </summary>
    <DataMember()>
    public property dbAnnuity as long?
        Get
            Return _dbAnnuity
        End Get
        Set(value As Long?)
            _dbAnnuity = value.Value
        End Set
    End Property
    <DataMember()>
    public property dbAnnualsalary as long? = long.MaxValue
    <DataMember()>
    public property dbNoofworkers as long? = long.MaxValue
    <DataMember()>
    public property dbNoofhoursworked as long? = long.MaxValue
    <DataMember()>
    public property dbTotalClaims as long? = long.MaxValue
    <DataMember()>
    public property dbBookMarkname as string =string.Empty
    <DataMember()>
    public property dbAccidentswhiletraveling as long? = long.MaxValue
    <DataMember()>
    public property dbPermanentpartialdisabilityaccident as long? = long.MaxValue
    <DataMember()>
    public property dbDeaths as long? = long.MaxValue
    <DataMember()>
    public property dbTemporarytotaldisabilitydays as long? = long.MaxValue
    <DataMember()>
    public property dbTf as double? = double.MaxValue
    <DataMember()>
    public property dbTg as double? = double.MaxValue
    <DataMember()>
    public property dbTit as double? = double.MaxValue
    <DataMember()>
    public property dbTim as double? = double.MaxValue
    <DataMember()>
    public property dbReportHeaderCol as boolean? = false
    <DataMember()>
    public property dbID_PI_ChecklistExecution as long? = nothing
#Region "Getdata"
    ''' <summary>
    ''' Runs the query when ToList is called and returns one object per row. dbBookMarkname,
    ''' dbReportHeaderCol and dbID_PI_ChecklistExecution are not projected, so they keep their
    ''' defaults. If ReportHeaderCol is given, it is appended as the last item, after all the rows.
    ''' </summary>
    Private Shared Function Getdata(
                                p_QryCmpHistory As IQueryable(Of PI_CheckListCompanyHistory),
                       Optional ReportHeaderCol As BLCheckListExeCmpHistory = Nothing) As List(Of BLCheckListExeCmpHistory)
        Dim lstLongCount = New List(Of BLCheckListExeCmpHistory)
        lstLongCount = (From a In p_QryCmpHistory
                        Select New BLCheckListExeCmpHistory With {.dbID = a.ID,
                                                                  .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails,
                                                                  .dbAnnuity = a.annuity,
                                                                  .dbAnnualsalary = a.Annualsalary,
                                                                  .dbNoofworkers = a.Noofworkers,
                                                                  .dbNoofhoursworked = a.Noofhoursworked,
                                                                  .dbTotalClaims = a.TotalClaims,
                                                                  .dbAccidentswhiletraveling = a.Accidentswhiletraveling,
                                                                  .dbPermanentpartialdisabilityaccident = a.Permanentpartialdisabilityaccident,
                                                                  .dbDeaths = a.Deaths,
                                                                  .dbTemporarytotaldisabilitydays = a.Temporarytotaldisabilitydays,
                                                                  .dbTf = a.Tf,
                                                                  .dbTg = a.Tg,
                                                                  .dbTit = a.TIT,
                                                                  .dbTim = a.TIM
                                                                 }).ToList()
        If Not ReportHeaderCol Is Nothing Then
            lstLongCount.Add(ReportHeaderCol)
        End If
        Return lstLongCount
    End Function

#End Region
    ''' <summary>
    ''' Returns True when the data-layer result for the checklist has at least one element, for
    ''' example a count of 2 gives True and a count of 0 gives False.
    ''' </summary>
    public Function CheckCompanyServiceExist(p_intChecklistId As Long) As Boolean
        Dim CheckCompanyService = DLCheckListExeCmpHistory.CheckCompanyServiceExist(p_intChecklistId)
        If CheckCompanyService.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True whenever the data-layer call returns normally. Any exception it raises reaches
    ''' the caller instead of a False result.
    ''' </summary>
    Public Function DeleteChecklistExecutionCompanyHistory(p_intCheckListExecutionID as Long,p_intId As Long) As Boolean
        DLCheckListExeCmpHistory.DeleteChecklistExecutionCompanyHistory(p_intCheckListExecutionID,p_intId)
        return true
    End Function
    ''' <summary>
    ''' The duplicate check uses only the first item's dbAnnuity and
    ''' dbID_PI_ChecklistExecutionDetails, so an empty list throws at ComapanyHistory(0). The whole
    ''' list is inserted only when no row with that pair exists. Otherwise the function reaches its
    ''' end without a Return and gives Boolean's default, False.
    ''' </summary>
    Public Function InsertChecklistExecutionCompanyHistory(ComapanyHistory As List(Of BLCheckListExeCmpHistory)) As Boolean
        Dim lstCmpHistory = new List(Of PI_CheckListCompanyHistory)
        Using sharedDataContext = new BrareVio()
        Dim x = New BLCheckListExecutionResultView()
        Dim y = New BLCheckListExeResult()
        ' Count runs on the shared context, so the database is queried here before anything is
        ' inserted.
        Dim CheckifCmpHistoryExist = sharedDataContext.PI_CheckListCompanyHistories.Where(Function(a) a.annuity = ComapanyHistory(0).dbAnnuity And
                                                                                               a.ID_PI_ChecklistExecutionDetails = ComapanyHistory(0).dbID_PI_ChecklistExecutionDetails).Count
        If CheckifCmpHistoryExist = 0 Then
        ' The dbTf, dbTg, dbTit and dbTim values that callers pass in are ignored. Each rate is
        ' recomputed by BLClientHistoryCalculation from its source counts: Tf from
        ' partial-disability accidents and hours worked, Tg from temporary-disability days and
        ' hours, TIT from total claims and workers, and TIM from deaths and workers.
        Return DLCheckListExeCmpHistory.InsertCheckListExecutionCompanyHistory(ComapanyHistory.Select(Function(a) New PI_CheckListCompanyHistory _
            With {
                .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails,
                .annuity = a.dbAnnuity,
                .Annualsalary = a.dbAnnualsalary,
                .Noofworkers = a.dbNoofworkers,
                .Noofhoursworked = a.dbNoofhoursworked,
                .TotalClaims = a.dbTotalClaims,
                .Accidentswhiletraveling = a.dbAccidentswhiletraveling,
                .Permanentpartialdisabilityaccident = a.dbPermanentpartialdisabilityaccident,
                .Deaths = a.dbDeaths,
                .Temporarytotaldisabilitydays = a.dbTemporarytotaldisabilitydays,
                .Tf = BLClientHistoryCalculation.CalculateTf(a.dbPermanentpartialdisabilityaccident, a.dbNoofhoursworked),
                .Tg = BLClientHistoryCalculation.CalculateTg(a.dbTemporarytotaldisabilitydays, a.dbNoofhoursworked),
                .TIT = BLClientHistoryCalculation.CalculateTit(a.dbTotalClaims, a.dbNoofworkers),
                .TIM = BLClientHistoryCalculation.CalculateTim(a.dbDeaths, a.dbNoofworkers)
            }).ToList)
        End If
        End Using

    End Function
    public Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intCheckListID as Long) as Long
        Return DLCheckListExeCmpHistory.GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intCheckListID)
    End Function
    ''' <summary>
    ''' Calls Getdata without a header item, so the list holds only the database rows that the data
    ''' layer returns for this execution and history id.
    ''' </summary>
    public Function GetCompanyhistorydetails(p_intChecklistExecutionid as Long,p_intCmpHistoryId as Long) As List(Of BLCheckListExeCmpHistory)
        Dim lstCmpHistory = Getdata(DLCheckListExeCmpHistory.GetCompanyHistory(p_intChecklistExecutionid,p_intCmpHistoryId))
        Return lstCmpHistory
    End Function
    
End Class
