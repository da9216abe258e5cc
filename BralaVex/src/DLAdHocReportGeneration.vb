''' <summary>
''' Retrive Data From PI_AdHocReportGeneration
''' </summary>
Public Class DLAdHocReportGeneration
    Inherits BaseData
    ''' <summary>
    ''' Get Entire Table 
    ''' </summary>
    ''' <returns>Entire PI_AdHocReportGeneration Table</returns>
    Public Shared Function Getdata() As IQueryable(Of PI_AdHocReportGeneration)
        ' A new context is created on each call. The query is deferred and sorted by ID, which the
        ' lookups below rely on.
        Dim _DataContext As New BrareVio()
        Return From a In _DataContext.PI_AdHocReportGenerations Order By a.ID
    End Function

    ''' <summary>
    ''' Get PI_AdHocReportGeneration Table record based on AgendamentorId 
    ''' </summary>
    ''' <param name="pAgendamentorId">AgendamentorId</param>
    ''' <returns>PI_AdHocReportGeneration Table record based on AgendamentorId</returns>
    Public Shared Function GetDataByAgendamentorId(ByVal pAgendamentorId As Long) As PI_AdHocReportGeneration
        Dim _DataContext As New BrareVio()
        ' When several rows share one schedule, the lowest ID is returned through Getdata's
        ' ordering. When there are none, Nothing is returned.
        Return (From a In DLAdHocReportGeneration.Getdata Where a.AgendamentorId_DormeVelAgendamentor = pAgendamentorId).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Get PI_AdHocReportGeneration Table record based on ID 
    ''' </summary>
    ''' <param name="pID"> ID</param>
    ''' <returns>PI_AdHocReportGeneration Table record based on ID </returns>
    Public Shared Function GetDataById(ByVal pID As Long) As IQueryable(Of PI_AdHocReportGeneration)
        Dim _DataContext As New BrareVio()
        ' Still deferred, so the caller decides how to read the single match, or an empty result
        ' for an unknown ID.
        Return From a In DLAdHocReportGeneration.Getdata Where a.ID = pID
    End Function

    ''' <summary>
    ''' Insert into PI_AdHocReportGeneration Table 
    ''' </summary>
    ''' <param name="p_AdHocProperty">Data Object</param>
    ''' <returns>Newly Inserted ID</returns>
    Public Shared Function InsertAdHocReportGeneration(ByVal p_AdHocProperty As PI_AdHocReportGeneration) As Long
        With New BrareVio
            .PI_AdHocReportGenerations.InsertOnSubmit(p_AdHocProperty)
            .SubmitChanges()
            ' ID is read after SubmitChanges, so a key assigned on insert is what the caller gets
            ' back.
            Return p_AdHocProperty.ID
        End With
    End Function
    ''' <summary>
    ''' Update into PI_AdHocReportGeneration Table 
    ''' </summary>
    ''' <param name="p_AdHocProperty">Data Object </param>
    ''' <returns>Updated ID</returns>
    Public Shared Function UpdateAdHocReportGeneration(ByVal p_AdHocProperty As PI_AdHocReportGeneration) As Long
        With New BrareVio
            Dim currentdata = DLAdHocReportGeneration.GetDataByAgendamentorId(p_AdHocProperty.AgendamentorId_DormeVelAgendamentor)
            p_AdHocProperty.ModifiedDate = GetCurrentDateTime()

            Return p_AdHocProperty.ID
        End With
    End Function
End Class
