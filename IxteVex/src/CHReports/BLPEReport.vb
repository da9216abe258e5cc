' Holds one row of a report on requests and also serves as the filter that selects those rows.
' GetPEReport narrows the request query from BrareVio by client, commercial, project, technician
' and the chosen date ranges. It then expands each request into one row per filled technician
' slot, or a single row if no slot is filled. Employee names come from GetCommercailaEmployeename,
' and the rows are filtered a second time in memory. The ids, date bounds and the DateOrder,
' ResponseDate and ClosingDate flags are read from the filter object, while names, dates and
' status are filled on each result row. DeadlineTechnician and DeadlinePE are recomputed from the
' stored dates on every read.
Imports System.Runtime.Serialization
Imports BralaVex


Namespace CHReports
    ''' <summary>
    ''' Only members marked DataMember take part in data-contract serialization, so
    ''' DeadlineTechnician, which lacks the attribute, is not serialized while DeadlinePE is.
    ''' </summary>
    <DataContract()>
    Public Class BLPEReport
        Inherits BaseBusiness

        Private _PENumber As String
        Private _PEDate As Date? = Nothing
        Private _ProjectName As String
        Private _ClientName As String
        Private _ReportName As String
        Private _ProjectStatus As String
        Private _TechnicoName As String
        Private _CommercialName As String
        Private _AllocatedDate As Date? = Nothing
        Private _TechnicoCompletedDate As Date? = Nothing
        Private _GCProcessDate As Date? = Nothing
        Private _DeadlineTechnician As String
        Private _DeadlinePE As String
        ''' <summary>
        ''' On a filter, 0, Integer.MaxValue or Nothing in Clientid, Projectid, Technicoid or
        ''' Commercialid means no restriction, because a Nothing comparison counts as False in an
        ''' If; these ids default to 0, so an untouched filter is not narrowed by them.
        ''' </summary>
        Private _Clientid As Integer? = 0
        Private _Projectid As Integer? = 0
        Private _Technicoid As Integer? = 0
        Private _Commercialid As Integer? = 0
        ''' <summary>
        ''' Range bounds used only when a date flag is set; Nothing, Date.MinValue or Date.MaxValue
        ''' leaves that side of the range open.
        ''' </summary>
        Private _FromDate As Date? = Nothing
        Private _ToDate As Date? = Nothing
        ''' <summary>
        ''' The flags choose which dates the From/To range applies to: request date, allocation
        ''' dates or completion dates. More than one may be set, and each set flag applies the same
        ''' range to its own dates.
        ''' </summary>
        Private _DateOrder As Boolean
        Private _ResponseDate As Boolean
        Private _ClosingDate As Boolean
        ''' <summary>
        ''' ReportStatus and ReportId filter only when non-zero and not Nothing; any other value
        ''' must match a row exactly.
        ''' </summary>
        Private _ReportStatus As Integer? = 0
        Private _ReportId As Integer? = 0

        ''' <summary>
        ''' Days from PEDate to AllocatedDate, counted inclusively and returned as text; empty when
        ''' either date is missing.
        ''' </summary>
        Public ReadOnly Property DeadlineTechnician As String
            Get
                _DeadlineTechnician = String.Empty
                If (_PEDate.HasValue = True) Then
                    If (_AllocatedDate.HasValue = True) Then
                        ' TimeSpan.Days counts whole days and drops the time of day. PEDate 1
                        ' March with AllocatedDate 5 March gives 4 + 1 = 5, returned as "5"; the
                        ' same day gives "1", and an allocation two days before PEDate gives "-1".
                        ' The Integer becomes a String by implicit conversion.
                        _DeadlineTechnician = _AllocatedDate.Value.Subtract(_PEDate.Value).Days + 1
                    End If
                End If
                Return _DeadlineTechnician
            End Get
        End Property

        ''' <summary>
        ''' Same count as DeadlineTechnician but measured to TechnicoCompletedDate; the getter
        ''' starts from an empty string and rebuilds the value from the dates on every read.
        ''' </summary>
        <DataMember()>
        Public Property DeadlinePE As String
            Get
                _DeadlinePE = String.Empty
                If (_PEDate.HasValue = True) Then
                    If (_TechnicoCompletedDate.HasValue = True) Then
                        ' Example: PEDate 10 June and completion 12 June give 2 + 1 = 3, returned
                        ' as "3".
                        _DeadlinePE = (_TechnicoCompletedDate.Value.Subtract(_PEDate.Value).Days + 1)
                    End If
                End If
                Return _DeadlinePE
            End Get
            Set(ByVal value As String)
                _DeadlinePE = value
            End Set
        End Property

        <DataMember()>
        Public Property PENumber As String
            Get
                Return _PENumber
            End Get
            Set(ByVal value As String)
                _PENumber = value
            End Set
        End Property

        ''' <summary>
        ''' GetPEReport fills this with Date.MinValue when a request has no date, so result rows
        ''' never hold Nothing here, and the deadline counts then start from Date.MinValue.
        ''' </summary>
        <DataMember()>
        Public Property PEDate As Date?
            Get
                Return _PEDate
            End Get
            Set(ByVal value As Date?)
                _PEDate = value
            End Set
        End Property

        <DataMember()>
        Public Property ProjectName As String
            Get
                Return _ProjectName
            End Get
            Set(ByVal value As String)
                _ProjectName = value
            End Set
        End Property

        <DataMember()>
        Public Property ClientName As String
            Get
                Return _ClientName
            End Get
            Set(ByVal value As String)
                _ClientName = value
            End Set
        End Property

        <DataMember()>
        Public Property ReportName As String
            Get
                Return _ReportName
            End Get
            Set(ByVal value As String)
                _ReportName = value
            End Set
        End Property

        <DataMember()>
        Public Property ProjectStatus As String
            Get
                Return _ProjectStatus
            End Get
            Set(ByVal value As String)
                _ProjectStatus = value
            End Set
        End Property

        <DataMember()>
        Public Property TechnicoName As String
            Get
                Return _TechnicoName
            End Get
            Set(ByVal value As String)
                _TechnicoName = value
            End Set
        End Property

        <DataMember()>
        Public Property CommercialName As String
            Get
                Return _CommercialName
            End Get
            Set(ByVal value As String)
                _CommercialName = value
            End Set
        End Property

        <DataMember()>
        Public Property Clientid As Integer?
            Get
                Return _Clientid
            End Get
            Set(ByVal value As Integer?)
                _Clientid = value
            End Set
        End Property

        <DataMember()>
        Public Property Projectid As Integer?
            Get
                Return _Projectid
            End Get
            Set(ByVal value As Integer?)
                _Projectid = value
            End Set
        End Property

        <DataMember()>
        Public Property Technicoid As Integer?
            Get
                Return _Technicoid
            End Get
            Set(ByVal value As Integer?)
                _Technicoid = value
            End Set
        End Property

        <DataMember()>
        Public Property Commercialid As Integer?
            Get
                Return _Commercialid
            End Get
            Set(ByVal value As Integer?)
                _Commercialid = value
            End Set
        End Property

        <DataMember()>
        Public Property FromDate As Date?
            Get
                Return _FromDate
            End Get
            Set(ByVal value As Date?)
                _FromDate = value
            End Set
        End Property

        <DataMember()>
        Public Property ToDate As Date?
            Get
                Return _ToDate
            End Get
            Set(ByVal value As Date?)
                _ToDate = value
            End Set
        End Property

        <DataMember()>
        Public Property AllocatedDate As Date?
            Get
                Return _AllocatedDate
            End Get
            Set(ByVal value As Date?)
                _AllocatedDate = value
            End Set
        End Property

        <DataMember()>
        Public Property TechnicoCompletedDate As Date?
            Get
                Return _TechnicoCompletedDate
            End Get
            Set(ByVal value As Date?)
                _TechnicoCompletedDate = value
            End Set
        End Property

        <DataMember()>
        Public Property GCProcessDate As Date?
            Get
                Return _GCProcessDate
            End Get
            Set(ByVal value As Date?)
                _GCProcessDate = value
            End Set
        End Property

        <DataMember()>
        Public Property ReportStatus As Integer?
            Get
                Return _ReportStatus
            End Get
            Set(ByVal value As Integer?)
                _ReportStatus = value
            End Set
        End Property

        <DataMember()>
        Public Property ReportId As Integer?
            Get
                Return _ReportId
            End Get
            Set(ByVal value As Integer?)
                _ReportId = value
            End Set
        End Property

        <DataMember()>
        Public Property DateOrder As Boolean
            Get
                Return _DateOrder
            End Get
            Set(ByVal value As Boolean)
                _DateOrder = value
            End Set
        End Property

        <DataMember()>
        Public Property ResponseDate As Boolean
            Get
                Return _ResponseDate
            End Get
            Set(ByVal value As Boolean)
                _ResponseDate = value
            End Set
        End Property

        <DataMember()>
        Public Property ClosingDate As Boolean
            Get
                Return _ClosingDate
            End Get
            Set(ByVal value As Boolean)
                _ClosingDate = value
            End Set
        End Property


#Region "Methods"
        ''' <summary>
        ''' Builds the report rows in two passes: a database query narrowed by the filter, then an
        ''' in-memory pass over the expanded rows. The filter must not be Nothing, because its
        ''' properties are read without a check.
        ''' </summary>
        Public Shared Function GetPEReport(filter As BLPEReport) As List(Of BLPEReport)
            Dim PeBL As New List(Of BLPEReport)
            ' Each call builds its own BrareVio; the query composed below is not executed until
            ' the For Each enumerates it.
            Dim dc As New BrareVio

            Dim requests = dc.DormeVelPedidodoEsclarecimentos.AsQueryable
            ' The client filter goes through the request's project to its client; the nested
            ' checks make 0, Integer.MaxValue and Nothing all skip it.
            If (filter.Clientid <> Integer.MaxValue) Then
                If (filter.Clientid <> 0) Then
                    requests = requests.Where(Function(a) a.DormeVelProjectBasic.DormeVelClientBasic.ClientID = filter.Clientid)
                End If
            End If

            ' Matches the request's own GestroCommertialID; the same skip values apply.
            If (filter.Commercialid <> 0) Then
                If (filter.Commercialid <> Integer.MaxValue) Then
                    requests = requests.Where(Function(a) a.GestroCommertialID = filter.Commercialid)
                End If
            End If

            If (filter.Projectid <> 0 AndAlso filter.Projectid <> Integer.MaxValue) Then
                requests = requests.Where(Function(a) a.ProjectID = filter.Projectid)
            End If
            If (filter.Technicoid <> 0) Then
                If (filter.Technicoid <> Integer.MaxValue) Then
                    ' Keeps a request when the technician is in any of its three slots; rows built
                    ' from the other slots are removed later by the in-memory Technicoid filter.
                    requests = requests.Where(Function(a) a.TechnicoId = filter.Technicoid Or a.TechnicoAssign1Id = filter.Technicoid Or a.TechnicoAssign2Id = filter.Technicoid)
                End If
            End If

            ' Request-date range, inclusive at both ends. With From 1 May and no To, only requests
            ' dated on or after 1 May remain.
            If (filter.DateOrder = True) Then
                If (filter.FromDate <> Date.MinValue AndAlso filter.FromDate <> Date.MaxValue) Then
                    requests = requests.Where(Function(a) a.PEDate >= filter.FromDate)
                End If

                If (filter.ToDate <> Date.MinValue AndAlso filter.ToDate <> Date.MaxValue) Then
                    requests = requests.Where(Function(a) a.PEDate <= filter.ToDate)
                End If
            End If
            If (filter.ResponseDate = True) Then
                If (filter.FromDate <> Date.MinValue AndAlso filter.FromDate <> Date.MaxValue) Then
                    ' Because each bound is an OR across the slots, a request with slot 1
                    ' allocated 10 April and slot 2 allocated 10 June passes a 1–31 May range
                    ' here, although neither date is in May.
                    requests = requests.Where(Function(a) a.AllocationDate >= filter.FromDate Or a.AllocationDate1 >= filter.FromDate Or a.AllocationDate2 >= filter.FromDate)
                End If

                If (filter.ToDate <> Date.MinValue AndAlso filter.ToDate <> Date.MaxValue) Then
                    requests = requests.Where(Function(a) a.AllocationDate <= filter.ToDate Or a.AllocationDate1 <= filter.ToDate Or a.AllocationDate2 <= filter.ToDate)
                End If
            End If

            If (filter.ClosingDate = True) Then
                If (filter.FromDate <> Date.MinValue AndAlso filter.FromDate <> Date.MaxValue) Then
                    ' Same any-slot test as for allocation dates, applied to the three completion
                    ' dates.
                    requests = requests.Where(Function(a) a.TechnicoCompletionDate >= filter.FromDate Or a.TechnicoCompletionDate1 >= filter.FromDate Or a.TechnicoCompletionDate2 >= filter.FromDate)
                End If

                If (filter.ToDate <> Date.MinValue AndAlso filter.ToDate <> Date.MaxValue) Then
                    requests = requests.Where(Function(a) a.TechnicoCompletionDate <= filter.ToDate Or a.TechnicoCompletionDate1 <= filter.ToDate Or a.TechnicoCompletionDate2 <= filter.ToDate)
                End If
            End If

            ' Enumerating runs the query. Each request becomes one row per slot that holds an id,
            ' in the order TechnicoId, TechnicoAssign1Id, TechnicoAssign2Id. Example: TechnicoId 5
            ' and TechnicoAssign2Id 9 yield two rows, with Technicoid 5 and 9.
            For Each itm2 In requests
                ' A request without a commercial gets 0, which GetCommercailaEmployeename turns
                ' into Nothing without querying.
                Dim commercialEmployeeId As Integer? = If(itm2.GestroCommertialID, 0)

                ' Comparing HasValue with Nothing compares it with False, so this branch runs
                ' exactly when TechnicoId has a value.
                If (itm2.TechnicoId.HasValue <> Nothing) Then
                    ' A missing PEDate is read as Date.MinValue. PEId 42 gives "PE 42-" followed
                    ' by the four-digit year of PEDate.
                    PeBL.Add(New BLPEReport With {.Technicoid = itm2.TechnicoId, .ProjectName = itm2.DormeVelProjectBasic.ProjectName, .ClientName = itm2.DormeVelProjectBasic.DormeVelClientBasic.ClientName, .PENumber = "PE " & itm2.PEId.ToString() & "-" & itm2.PEDate.GetValueOrDefault(Date.MinValue).ToString("yyyy")})
                    ' LastOrDefault is the row added just above, because the list only grows
                    ' through Add in this loop.
                    PeBL.LastOrDefault().PEDate = itm2.PEDate.GetValueOrDefault(Date.MinValue)
                    PeBL.LastOrDefault().ReportName = itm2.DormeVelProjectRelatorio.ReportName
                    ' A missing allocation or completion date is left null.
                    PeBL.LastOrDefault().AllocatedDate = itm2.AllocationDate
                    PeBL.LastOrDefault().GCProcessDate = itm2.GCProcessDate
                    PeBL.LastOrDefault().TechnicoCompletedDate = itm2.TechnicoCompletionDate
                    ' Each name lookup creates its own BrareVio and runs at most one query, so a
                    ' request with three filled slots costs up to six lookups.
                    PeBL.LastOrDefault().CommercialName = BLPEReport.GetCommercailaEmployeename(commercialEmployeeId)
                    ' TechnicoId has a value in this branch, so converting it to the Integer
                    ' parameter does not fail.
                    PeBL.LastOrDefault().TechnicoName = BLPEReport.GetCommercailaEmployeename(itm2.TechnicoId)
                    PeBL.LastOrDefault().ReportId = itm2.ProjectRelatorioId
                    PeBL.LastOrDefault().ReportStatus = itm2.PEStatusId
                End If

                ' Second slot: the shared fields are the same, but the dates come from
                ' AllocationDate1 and TechnicoCompletionDate1.
                If (itm2.TechnicoAssign1Id.HasValue <> Nothing) Then
                    PeBL.Add(New BLPEReport With {.Technicoid = itm2.TechnicoAssign1Id, .ProjectName = itm2.DormeVelProjectBasic.ProjectName, .ClientName = itm2.DormeVelProjectBasic.DormeVelClientBasic.ClientName, .PENumber = "PE " & itm2.PEId.ToString() & "-" & itm2.PEDate.GetValueOrDefault(Date.MinValue).ToString("yyyy")})
                    PeBL.LastOrDefault().PEDate = itm2.PEDate.GetValueOrDefault(Date.MinValue)
                    PeBL.LastOrDefault().ReportName = itm2.DormeVelProjectRelatorio.ReportName
                    PeBL.LastOrDefault().AllocatedDate = itm2.AllocationDate1
                    PeBL.LastOrDefault().GCProcessDate = itm2.GCProcessDate
                    PeBL.LastOrDefault().TechnicoCompletedDate = itm2.TechnicoCompletionDate1
                    PeBL.LastOrDefault().CommercialName = BLPEReport.GetCommercailaEmployeename(commercialEmployeeId)
                    PeBL.LastOrDefault().TechnicoName = BLPEReport.GetCommercailaEmployeename(itm2.TechnicoAssign1Id)
                    PeBL.LastOrDefault().ReportId = itm2.ProjectRelatorioId
                    PeBL.LastOrDefault().ReportStatus = itm2.PEStatusId
                End If

                ' Third slot, using AllocationDate2 and TechnicoCompletionDate2.
                If (itm2.TechnicoAssign2Id.HasValue <> Nothing) Then
                    PeBL.Add(New BLPEReport With {.Technicoid = itm2.TechnicoAssign2Id, .ProjectName = itm2.DormeVelProjectBasic.ProjectName, .ClientName = itm2.DormeVelProjectBasic.DormeVelClientBasic.ClientName, .PENumber = "PE " & itm2.PEId.ToString() & "-" & itm2.PEDate.GetValueOrDefault(Date.MinValue).ToString("yyyy")})
                    PeBL.LastOrDefault().PEDate = itm2.PEDate.GetValueOrDefault(Date.MinValue)
                    PeBL.LastOrDefault().ReportName = itm2.DormeVelProjectRelatorio.ReportName
                    PeBL.LastOrDefault().AllocatedDate = itm2.AllocationDate2
                    PeBL.LastOrDefault().GCProcessDate = itm2.GCProcessDate
                    PeBL.LastOrDefault().TechnicoCompletedDate = itm2.TechnicoCompletionDate2
                    PeBL.LastOrDefault().CommercialName = BLPEReport.GetCommercailaEmployeename(commercialEmployeeId)
                    PeBL.LastOrDefault().TechnicoName = BLPEReport.GetCommercailaEmployeename(itm2.TechnicoAssign2Id)
                    PeBL.LastOrDefault().ReportId = itm2.ProjectRelatorioId
                    PeBL.LastOrDefault().ReportStatus = itm2.PEStatusId
                End If

                ' True only when none of the three slots holds an id, so every request yields at
                ' least one row before the in-memory filters.
                If (itm2.TechnicoId.HasValue = Nothing And itm2.TechnicoAssign1Id.HasValue = Nothing And itm2.TechnicoAssign2Id.HasValue = Nothing) Then
                    ' Technicoid is Nothing here because TechnicoAssign2Id has no value; the dates
                    ' are still read from the slot-2 columns.
                    PeBL.Add(New BLPEReport With {.Technicoid = itm2.TechnicoAssign2Id, .ProjectName = itm2.DormeVelProjectBasic.ProjectName, .ClientName = itm2.DormeVelProjectBasic.DormeVelClientBasic.ClientName, .PENumber = "PE " & itm2.PEId.ToString() & "-" & itm2.PEDate.GetValueOrDefault(Date.MinValue).ToString("yyyy")})
                    PeBL.LastOrDefault().PEDate = itm2.PEDate.GetValueOrDefault(Date.MinValue)
                    PeBL.LastOrDefault().ReportName = itm2.DormeVelProjectRelatorio.ReportName
                    PeBL.LastOrDefault().AllocatedDate = itm2.AllocationDate2
                    PeBL.LastOrDefault().GCProcessDate = itm2.GCProcessDate
                    PeBL.LastOrDefault().TechnicoCompletedDate = itm2.TechnicoCompletionDate2
                    PeBL.LastOrDefault().CommercialName = BLPEReport.GetCommercailaEmployeename(commercialEmployeeId)
                    ' An id of 0 makes the lookup return Nothing, so TechnicoName is Nothing on
                    ' this row.
                    PeBL.LastOrDefault().TechnicoName = BLPEReport.GetCommercailaEmployeename(0)
                    PeBL.LastOrDefault().ReportId = itm2.ProjectRelatorioId
                    PeBL.LastOrDefault().ReportStatus = itm2.PEStatusId
                End If
            Next

            ' The database step keeps a request when any slot's allocation date is in range. Here
            ' each row is checked against its own slot's date, which drops the other technicians'
            ' rows of that request. A slot with no date is compared as Date.MinValue.
            If (filter.ResponseDate = True) Then
                If (filter.FromDate <> Date.MinValue AndAlso filter.FromDate <> Date.MaxValue) Then
                    PeBL = PeBL.Where(Function(a) a.AllocatedDate.GetValueOrDefault(Date.MinValue) >= filter.FromDate).ToList()
                End If

                If (filter.ToDate <> Date.MinValue AndAlso filter.ToDate <> Date.MaxValue) Then
                    PeBL = PeBL.Where(Function(a) a.AllocatedDate.GetValueOrDefault(Date.MinValue) <= filter.ToDate).ToList()
                End If
            End If

            ' Completion dates are checked per row in the same way. A row whose slot has no
            ' completion date counts as Date.MinValue, so it fails any From bound but is kept when
            ' only a To bound is given.
            If (filter.ClosingDate = True) Then
                If (filter.FromDate <> Date.MinValue AndAlso filter.FromDate <> Date.MaxValue) Then
                    PeBL = PeBL.Where(Function(a) a.TechnicoCompletedDate.GetValueOrDefault(Date.MinValue) >= filter.FromDate).ToList()
                End If

                If (filter.ToDate <> Date.MinValue AndAlso filter.ToDate <> Date.MaxValue) Then
                    PeBL = PeBL.Where(Function(a) a.TechnicoCompletedDate.GetValueOrDefault(Date.MinValue) <= filter.ToDate).ToList()
                End If
            End If

            ' Narrows the rows to those of the requested technician's slot. The no-technician row
            ' has Technicoid Nothing, so the comparison is not True and that row is dropped.
            If (filter.Technicoid <> 0 AndAlso filter.Technicoid <> Integer.MaxValue) Then
                PeBL = PeBL.Where(Function(a) a.Technicoid = filter.Technicoid).ToList()
            End If

            ' Status is matched only here, after all matching requests have been loaded and
            ' expanded.
            If (filter.ReportStatus <> 0) Then
                PeBL = PeBL.Where(Function(a) a.ReportStatus = filter.ReportStatus).ToList()
            End If

            ' ReportId is likewise checked only in memory and is never part of the database query.
            If (filter.ReportId <> 0) Then
                PeBL = PeBL.Where(Function(a) a.ReportId = filter.ReportId).ToList()
            End If

            If (PeBL IsNot Nothing) Then
                Return PeBL.Distinct.ToList
            Else
                Return New List(Of BLPEReport)
            End If
        End Function

        ''' <summary>
        ''' Returns the employee name for an id. An id of 0 gives Nothing, and an id with no
        ''' matching employee also gives Nothing through FirstOrDefault.
        ''' </summary>
        Public Shared Function GetCommercailaEmployeename(TecId As Integer) As String
            Dim dc As New BrareVio

            ' The three-argument If converts TecId to Boolean, so any non-zero id runs the query
            ' and 0 skips it.
            Return If(TecId, dc.DormeVelEmployeeBasics _
            .Where(Function(a) a.EmployeeId = TecId) _
            .Select(Function(a) a.EmployeeName).FirstOrDefault(), Nothing)
        End Function
#End Region

    End Class
End Namespace
