' Applies one batch edit to many scheduled inspections, and serves a paged, filtered list of
' inspections. Each BLMassUpdate item carries a schedule id plus optional new values.
' InspectionMassUpdate copies only the supplied values onto a DormeVelAgendamentor and sends it to
' DLMassUpdate.UpdateInspection. It then passes the returned entity to three follow-up updates.
' GetInspectionListPagingData calls the private GetInspectionList, which runs the
' GetInspectionList stored procedure for one page and reports the total row count through a ByRef
' argument; each row is then mapped to a BLProjectsList.
Imports System.Runtime.Serialization
Imports BralaVex
Imports BralaVex.DLMassUpdate
Public Class BLMassUpdate
    Inherits BaseBusiness

    ''' <summary>
    ''' Identifies the schedule row to change, and InspectionMassUpdate copies it without a null
    ''' check, so a 0 here is sent as it is.
    ''' </summary>
    Private _AgendamentorId As Long
    <DataMember()> _
    Public Property AgendamentorId() As Long
        Get
            Return _AgendamentorId
        End Get
        Set(ByVal value As Long)
            _AgendamentorId = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing on this and the other nullable fields below means "leave the stored value", because
    ''' InspectionMassUpdate copies a field only when it has a value.
    ''' </summary>
    Private _ScheduleDate As Date?
    <DataMember()> _
    Public Property ScheduleDate() As Date?
        Get
            Return _ScheduleDate
        End Get
        Set(ByVal value As Date?)
            _ScheduleDate = value
        End Set
    End Property

    Private _ScheduleTime As Date?
    <DataMember()> _
    Public Property ScheduleTime() As Date?
        Get
            Return _ScheduleTime
        End Get
        Set(ByVal value As Date?)
            _ScheduleTime = value
        End Set
    End Property

    Private _Inspector As Int32?
    <DataMember()> _
    Public Property Inspector() As Int32?
        Get
            Return _Inspector
        End Get
        Set(ByVal value As Int32?)
            _Inspector = value
        End Set
    End Property

    Private _InspectionType As Int32?
    <DataMember()> _
    Public Property InspectionType() As Int32?
        Get
            Return _InspectionType
        End Get
        Set(ByVal value As Int32?)
            _InspectionType = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the fields above, a Nothing here is replaced by 0 before the data layer calls, so
    ''' these three ids always reach DLMassUpdate as a number.
    ''' </summary>
    Private _InstallationType As Int32?
    <DataMember()> _
    Public Property InstallationType() As Int32?
        Get
            Return _InstallationType
        End Get
        Set(ByVal value As Int32?)
            _InstallationType = value
        End Set
    End Property

    Private _ProductId As Int32?
    <DataMember()> _
    Public Property ProductId() As Int32?
        Get
            Return _ProductId
        End Get
        Set(ByVal value As Int32?)
            _ProductId = value
        End Set
    End Property

    Private _ChecklistId As Int32?
    <DataMember()> _
    Public Property ChecklistId() As Int32?
        Get
            Return _ChecklistId
        End Get
        Set(ByVal value As Int32?)
            _ChecklistId = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing keeps the stored InspectionType; True writes "R" and False writes "N".
    ''' </summary>
    Private _Reinspection As Boolean?
    <DataMember()> _
    Public Property Reinspection() As Boolean?
        Get
            Return _Reinspection
        End Get
        Set(ByVal value As Boolean?)
            _Reinspection = value
        End Set
    End Property

    ''' <summary>
    ''' Items are handled one at a time in list order, and no data layer result is checked. Whenever
    ''' the method returns, it returns True, including for an empty list. A Nothing list throws as
    ''' soon as the loop starts.
    ''' </summary>
    Public Function InspectionMassUpdate(ByVal lstInspectionData As List(Of BLMassUpdate)) As Boolean

        For Each ObjData As BLMassUpdate In lstInspectionData

            ' A new entity is built for each item, so a value set for one item never carries over
            ' to the next.
            Dim objSchedule As New DormeVelAgendamentor
            objSchedule.AgendamentorId = ObjData.AgendamentorId

            If ObjData.ScheduleDate IsNot Nothing Then
                objSchedule.ScheduleDate = ObjData.ScheduleDate
            End If

            If ObjData.ScheduleTime IsNot Nothing Then
                objSchedule.StartTime = ObjData.ScheduleTime
            End If

            If ObjData.Inspector IsNot Nothing Then
                objSchedule.TechnicoId = ObjData.Inspector
            End If

            If ObjData.InspectionType IsNot Nothing Then
                objSchedule.ID_PI_RequestType = ObjData.InspectionType
            End If

            ' InspectionType on the entity holds the R/N flag; the numeric type id goes into
            ' ID_PI_RequestType. With no flag given, InspectionType stays Nothing and the stored
            ' one is kept.
            If ObjData.Reinspection = True Then
                ' Reinspection = True yields Nothing when Reinspection is Nothing, and If treats
                ' that as not true; the ElseIf test behaves the same way, so an unset flag runs
                ' neither branch.
                objSchedule.InspectionType = "R"
            ElseIf ObjData.Reinspection = False Then
                objSchedule.InspectionType = "N"
               
            End If

            ' The defaults are written back onto the caller's own item, so after the call its
            ' InstallationType, ProductId and ChecklistId read 0 instead of Nothing.
            If ObjData.InstallationType Is Nothing Then
                ObjData.InstallationType = 0
            End If

            If ObjData.ProductId Is Nothing Then
                ObjData.ProductId = 0
            End If

            If ObjData.ChecklistId Is Nothing Then
                ObjData.ChecklistId = 0
            End If

            ' UpdateInspection gets the three ids as well as the entity. The entity it returns is
            ' what the three follow-up calls use, so this call has to run first.
            Dim lnginspectionid As DormeVelAgendamentor = DLMassUpdate.UpdateInspection(objSchedule, ObjData.InstallationType, ObjData.ProductId, ObjData.ChecklistId)

            ' Each follow-up call gets the same returned entity and one id, which may be the 0
            ' default set above.
            DLMassUpdate.UpdateInstallationType(lnginspectionid, ObjData.InstallationType)
            DLMassUpdate.UpdateProduct(lnginspectionid, ObjData.ProductId)
            DLMassUpdate.UpdateChecklist(lnginspectionid, ObjData.ChecklistId)

        Next
        Return True
    End Function
    ''' <summary>
    ''' productId arrives as text and goes through CInt, so an empty or non-numeric string throws
    ''' before any query runs. recordCount is filled by GetInspectionList when the From source is
    ''' evaluated.
    ''' </summary>
    Public Function GetInspectionListPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal productId As String, ByVal startDate As Date, ByVal endDate As Date, ByVal type As String, ByVal searchText As String) As List(Of BLProjectsList)
        ' dbLocalidade joins Region, Country and CodigoPostal with ", ". For example, "North", "X"
        ' and "1000" give "North, X, 1000", and a null column leaves an empty piece, because &
        ' treats Nothing as an empty string. PIServiceTypeID, AgendamentorId and StatusID are read
        ' as non-nullable integers, so a DBNull in any of them throws, while the DateTime? columns
        ' accept DBNull.
        Dim selectQuery = From dr In GetInspectionList(pageIndex, pageSize, recordCount, CInt(productId), startDate, endDate, type, searchText)
                          Select New BLProjectsList With {.dbPIServiceTypeID = dr.Field(Of Integer)("PIServiceTypeID"),
                                                          .Refrencia = dr.Field(Of String)("Code"),
                                                          .dbAssetNumber = dr.Field(Of String)("AssetNumber"),
                                                          .RequerenteNome = dr.Field(Of String)("ObjectName"),
                                                          .NIFValue = dr.Field(Of String)("NIF"),
                                                          .dbAddressResult = dr.Field(Of String)("Address"),
                                                          .dbLocalidade = dr.Field(Of String)("Region") & ", " & dr.Field(Of String)("Country") & ", " & dr.Field(Of String)("CodigoPostal"),
                                                          .dbResult = dr.Field(Of String)("Result"),
                                                          .dbInstallationType = dr.Field(Of String)("InstallationType"),
                                                          .dbInspectionType = dr.Field(Of String)("InspectionType"),
                                                          .Inspector = dr.Field(Of String)("Inspector"),
                                                          .ScheduleDate = dr.Field(Of DateTime?)("ScheduleDate"),
                                                          .InspectionDate = dr.Field(Of DateTime?)("InspectionDate"),
                                                          .ScheduleStatus = dr.Field(Of String)("Status"),
                                                          .ScheduleID = dr.Field(Of Int32)("AgendamentorId"),
                                                          .StatusID = dr.Field(Of Int32)("StatusID")
                                                         }
        Return selectQuery.ToList

    End Function
    ''' <summary>
    ''' If the connection cannot be opened, this returns the empty DataTable created below and
    ''' leaves recordCount unchanged.
    ''' </summary>
    Private Function GetInspectionList(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal productId As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal type As String, ByVal searchText As String) As DataTable
        Dim Conn As New DLADOConnection
        Dim QUERY As String = ""
        Dim APDataAdapter As System.Data.SqlClient.SqlCommand
        Dim orderTable As System.Data.DataTable = New DataTable

        If Conn.OpenConnection() Then


            QUERY = String.Format("[GetInspectionList]")
            APDataAdapter = New System.Data.SqlClient.SqlCommand(QUERY, Conn.m_dbConnection)
            APDataAdapter.CommandType = System.Data.CommandType.StoredProcedure
            APDataAdapter.Parameters.Add("@ProductId", SqlDbType.Int).Value = productId
            APDataAdapter.Parameters.Add("@StartDate", SqlDbType.Date).Value = startDate
            APDataAdapter.Parameters.Add("@EndDate", SqlDbType.Date).Value = endDate
            APDataAdapter.Parameters.Add("@Type", SqlDbType.Char).Value = type
            ' The filter text is trimmed before it is sent, so a Nothing searchText throws
            ' NullReferenceException here.
            APDataAdapter.Parameters.Add("@filterCondition", SqlDbType.Text).Value = searchText.Trim()
            APDataAdapter.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
            APDataAdapter.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
            Dim prmOutput As New System.Data.SqlClient.SqlParameter
            prmOutput.ParameterName = "@recordCount"
            prmOutput.Direction = ParameterDirection.Output
            prmOutput.DbType = DbType.Int64
            APDataAdapter.Parameters.Add(prmOutput)

            orderTable = Conn.ExecuteCommand(APDataAdapter)
            ' The output value is read only after ExecuteCommand has run the procedure. A count
            ' above Int32.MaxValue makes the narrowing CType throw OverflowException.
            recordCount = CType(Convert.ToInt64(prmOutput.Value), Integer)

        End If
        Return orderTable

    End Function

End Class
