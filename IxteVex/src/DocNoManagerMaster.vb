' Builds document numbers from stored numbering configurations. Each configuration is a master row
' with a document type, a validity range and an auto-renewal flag, plus ordered segment rows that
' are either literal text or dynamic values such as years, codes and a running counter.
' GetDocumentNumberBasedonYear picks the master whose range covers the given dates, can roll an
' expired auto-renewing master into a new period, advances and saves the running counter, and
' joins each segment's text from GetDocumentNoBasedInput. That helper reads the project dates the
' generator stores on the same instance, so it must be called on that instance after they are set.
' The remaining methods wrap stored procedures that load, save, page, delete and check these
' records.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web
Imports BralaVex

''' <summary>
''' Every DataMember property is part of the serialized contract; the two private date fields below
''' are per-instance working state that the serializer does not carry.
''' </summary>
<DataContract()>
Public Class DocNoManagerMaster
    Inherits BaseBusiness
    
#Region "Data Members"
    ''' <summary>
    ''' Row key. The save paths read a value above zero as an existing row (modified stamps) and
    ''' zero as a new row (created stamps); the id the stored procedure hands back replaces it.
    ''' </summary>
    <DataMember()>
    Public Property dbId() As Long
    <DataMember()>
    Public Property dbDocType() As String
    <DataMember()>
    Public Property dbClientId() As System.Nullable(Of Int32)
    ''' <summary>
    ''' Start of the validity range. Selection treats the range as inclusive at both ends, compared
    ''' by day once the generator has stripped the time from its input dates.
    ''' </summary>
    <DataMember()>
    Public Property dbValidFrom() As Date
    ''' <summary>
    ''' End of the validity range. Renewal starts the next period on the day after this date and
    ''' keeps the same span.
    ''' </summary>
    <DataMember()>
    Public Property dbValidTo() As Date
    ''' <summary>
    ''' When True, a master whose range has ended before the scheduled date is copied into a new
    ''' period instead of failing the request.
    ''' </summary>
    <DataMember()>
    Public Property dbIsAutoRenewal() As Boolean = False
    ''' <summary>
    ''' Cleared on a master when renewal replaces it; the renewed copy is saved as active.
    ''' </summary>
    <DataMember()>
    Public Property dbIsActive() As Boolean = False
    <DataMember()>
    Public Property dbCreateUserId() As System.Nullable(Of Int32)
    <DataMember()>
    Public Property dbCreatedDate() As System.Nullable(Of System.DateTime)
    <DataMember()>
    Public Property dbModifiedUserId() As System.Nullable(Of Int32)
    <DataMember()>
    Public Property dbModifiedDate() As System.Nullable(Of System.DateTime)
    ''' <summary>
    ''' None of the queries in this class fill this property; the counter that actually advances is
    ''' dbRunningNumber on the DocNoManagerChild segment rows.
    ''' </summary>
    <DataMember()>
    Public Property dbRunningNumber() As Int32

#End Region

    ''' <summary>
    ''' Set to the day part of the creation date on each generation call and read by
    ''' GetDocumentNoBasedInput for ProjectCreatedDate segments, which fall back to the current time
    ''' while it is still Nothing.
    ''' </summary>
    Private _projectCreatedDate As Date? = Nothing
    ' One number at a time: the running number is read and saved back under this lock.
    Private Shared ReadOnly DocumentNumberLock As New Object
    ''' <summary>
    ''' Set to the day part of the scheduled date on each generation call and read for
    ''' ProjectScheduledDate segments, with the same fallback to the current time.
    ''' </summary>
    Private _projectScheduledDate As Date? = Nothing


    ''' <summary>
    ''' Document creation based on configure and renewal logic here.
    ''' </summary>
    Public Function GetDocumentNumberBasedonYear(ByVal DocType As String, ByVal EmployeeId As Long, ByVal InspectionCreateddate As Date, ByVal Inspectionscheduledate As Date, ByVal productId As Integer, Optional ByVal clientId As Integer? = Nothing, Optional ByVal TestDate As DateTime = Nothing, Optional ByVal sealType As String = "", Optional ByVal EntityId As Long? = Nothing, Optional ByVal ObjectID As Long? = Nothing) As String
        ' The whole read, increment and save of the counter runs inside this lock, which is
        ' Shared, so two callers on any instance in this process cannot read the same running
        ' number at once. The order is fixed: load masters, load the first master's segments,
        ' choose a master, renew it if needed, advance the counter, then build the text.
        SyncLock DocumentNumberLock
        Try
            Dim objDocNoManagerMaster As New DocNoManagerMaster
            Dim documentNumber As String = String.Empty
            Dim code As String = String.Empty
            Dim objprojects As New BLEntityERPCode

            Dim objDocMasters As New List(Of DocNoManagerMaster)
            Dim odl As New DLADOConnection
            Dim dt As New DataTable
            Dim strSQL As String = String.Empty

            ' Only the day part is kept, so a creation time such as 14:30 on the last valid day
            ' still falls inside a range whose ValidTo is that day at midnight.
            Dim parsedInspectionCreateddate As Date = Date.Parse(InspectionCreateddate)
            InspectionCreateddate = parsedInspectionCreateddate.Date

            Dim parsedInspectionscheduledate As Date = Date.Parse(Inspectionscheduledate)
            Inspectionscheduledate = parsedInspectionscheduledate.Date
            ' Saved on the instance so that the GetDocumentNoBasedInput calls below can emit the
            ' project years without being given them as arguments.
            _projectCreatedDate = InspectionCreateddate
            _projectScheduledDate = Inspectionscheduledate

            ' If the connection does not open, dt stays empty, objDocMasters stays empty and the
            ' method ends in the configuration error below.
            If odl.OpenConnection Then
                strSQL = "udp_GetAllDocumentMasters"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@documentType", SqlDbType.VarChar).Value = DocType
                cmd.Parameters.Add("@productId", SqlDbType.Int).Value = productId
                cmd.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
                dt = odl.ExecuteCommand(cmd)
            End If
            If dt.Rows.Count > 0 Then
                ' RunningNumber is not mapped here; only the master columns used for selection and
                ' renewal are read.
                objDocMasters = (From a In dt Select New DocNoManagerMaster With {.dbId = a.Field(Of Long)("ID"), _
                                                                                                                                .dbDocType = a.Field(Of String)("DocumentType"), _
                                                                                                                                .dbClientId = a.Field(Of Int32?)("ClientID_DormeVelClientBasic"), _
                                                                                                                                .dbValidFrom = a.Field(Of Date)("ValidFrom"), _
                                                                                                                                .dbValidTo = a.Field(Of Date)("ValidTo"), _
                                                                                                                                .dbIsAutoRenewal = a.Field(Of Boolean)("IsAutoRenewal"), _
                                                                                                                                .dbIsActive = a.Field(Of Boolean)("IsActive"), _
                                                                                                                                .dbCreateUserId = a.Field(Of Int32?)("CreatedUserId"), _
                                                                                                                                .dbCreatedDate = a.Field(Of DateTime?)("CreatedDate"), _
                                                                                                                                .dbModifiedUserId = a.Field(Of Int32?)("ModifiedUserId"), _
                                                                                                                                .dbModifiedDate = a.Field(Of DateTime?)("ModifiedDate")}).ToList()
            End If

            ' With no master for this type, product and client, the else branch throws the
            ' configuration error.
            If objDocMasters.Count > 0 Then
                Dim dtChild As New DataTable
                ' Segment rows are loaded only for the first master returned, and these same
                ' segments are used later whichever master ends up being selected.
                If odl.OpenConnection Then
                    strSQL = "udp_GetAllChildDocumentDetails"
                    Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@parentId", SqlDbType.VarChar).Value = objDocMasters(0).dbId
                    dtChild = odl.ExecuteCommand(cmd)
                End If
                ' With no segment rows nothing is appended, documentNumber stays empty and the
                ' check after the branches throws.
                If dtChild.Rows.Count > 0 Then
                    Dim objDocNoManagerChilds As New List(Of DocNoManagerChild)
                    objDocNoManagerChilds = (From a In dtChild Select New DocNoManagerChild With {.dbId = a.Field(Of Long)("ID"), _
                                                                                                                                    .dbValue = a.Field(Of String)("Value"), _
                                                                                                                                    .dbValueType = a.Field(Of String)("ValueType"), _
                                                                                                                                    .dbStartNo = a.Field(Of Long)("StartNo"), _
                                                                                                                                    .dbRunningNumber = a.Field(Of Long)("RunningNumber"), _
                                                                                                                                    .dbSortOrder = a.Field(Of Int32)("SortOrder"), _
                                                                                                                                    .dbId_DocNoManagerMaster = a.Field(Of Long?)("Id_DocNoManagerMaster"), _
                                                                                                                                    .dbCreateUserId = a.Field(Of Int32?)("CreatedUserId"), _
                                                                                                                                    .dbCreatedDate = a.Field(Of DateTime?)("CreatedDate"), _
                                                                                                                                    .dbModifiedUserId = a.Field(Of Int32?)("ModifiedUserId"), _
                                                                                                                                    .dbModifiedDate = a.Field(Of DateTime?)("ModifiedDate")}).ToList()

                    If objDocNoManagerChilds.Count > 0 Then
                        ' Beyond looking up codes, this loop stores EntityId and ObjectID on the
                        ' matching ERPCode and ObjectCode segments, which is where
                        ' GetDocumentNoBasedInput later reads them from.
                        For Each docNoChild In objDocNoManagerChilds
                            If EmployeeId > 0 AndAlso String.Equals("EmployeeCode", docNoChild.dbValue) AndAlso String.Equals("D", docNoChild.dbValueType) Then
                                Dim objemp As New BLEmployeeBasics
                                code = (From a In objemp.GetEmployeeDetails(EmployeeId) Select a).FirstOrDefault.dbShortName
                            ElseIf String.Equals("ERPCode", docNoChild.dbValue) AndAlso String.Equals("D", docNoChild.dbValueType) AndAlso EntityId > 0 Then
                                Dim objEntityBusiness As New BLEntityERPCode
                                code = objEntityBusiness.GetEntityDetails(EntityId)
                                ' Convert.ToInt32 throws OverflowException for an id above
                                ' Int32.MaxValue.
                                docNoChild.dbEntityId = Convert.ToInt32(EntityId)
                            ElseIf String.Equals("ObjectCode", docNoChild.dbValue) AndAlso String.Equals("D", docNoChild.dbValueType) AndAlso ObjectID > 0 Then
                                Dim objEntityBusiness As New BLEntityERPCode
                                code = objEntityBusiness.GetObjectDetails(ObjectID)
                                docNoChild.dbObjectId = Convert.ToInt64(ObjectID)
                            End If
                            If code Is Nothing Then
                                code = String.Empty
                            End If

                        Next


                        ' First choice is a master whose range covers the creation date, latest
                        ' ValidTo first. Example: with masters for 2023-01-01..2023-12-31 and
                        ' 2024-01-01..2024-12-31, a creation date of 2024-03-10 selects the
                        ' second.
                        Dim lst = (From a In objDocMasters Where (a.dbValidFrom <= InspectionCreateddate AndAlso InspectionCreateddate <= a.dbValidTo) Order By a.dbValidTo Descending Select a).FirstOrDefault
                        If lst Is Nothing Then
                            ' Second choice is a range covering the scheduled date, used only when
                            ' no range covers the creation date.
                            lst = (From a In objDocMasters Where (a.dbValidFrom <= Inspectionscheduledate AndAlso Inspectionscheduledate <= a.dbValidTo) Order By a.dbValidTo Descending Select a).FirstOrDefault
                        End If
                        If lst Is Nothing Then
                            ' Last choice is the newest auto-renewing master that ended on or
                            ' before the scheduled date. Example: only a 2023 master with
                            ' auto-renewal and a schedule of 2024-02-01 selects the 2023 master,
                            ' which is then renewed below.
                            lst = (From a In objDocMasters Where (Inspectionscheduledate >= a.dbValidTo AndAlso a.dbIsAutoRenewal = True) Order By a.dbValidTo Descending Select a).FirstOrDefault
                        End If

                        ' Only the first master's flag is checked here. If that master is
                        ' auto-renewing and still nothing was chosen, no error is thrown yet, but
                        ' documentNumber stays empty and the later empty check throws the same
                        ' message.
                        If objDocMasters(0).dbIsAutoRenewal = False AndAlso lst Is Nothing Then
                            Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")

                        End If
                        Dim objDocumentMaster As New DocNoManagerMaster
                        ' From here on lst is the master whose period, or a copy of it, supplies
                        ' the numbering.
                        If Not lst Is Nothing Then
                            ' Renewal is needed only when the chosen range ended before the
                            ' scheduled date, which happens through the last query or when a
                            ' covering creation date is paired with a later schedule.
                            If lst.dbValidTo < Inspectionscheduledate Then
                                If lst.dbIsAutoRenewal Then
                                    objDocumentMaster.dbId = 0
                                    objDocumentMaster.dbDocType = lst.dbDocType
                                    objDocumentMaster.dbClientId = lst.dbClientId
                                    ' The new period begins the day after the old one ends and
                                    ' spans the same number of days. Example:
                                    ' 2023-01-01..2023-12-31 is 364 days apart, so the copy runs
                                    ' 2024-01-01..2024-12-30 because 2024 is a leap year.
                                    objDocumentMaster.dbValidFrom = lst.dbValidTo.AddDays(1)
                                    Dim diff = lst.dbValidTo.Subtract(lst.dbValidFrom)
                                    objDocumentMaster.dbValidTo = objDocumentMaster.dbValidFrom.AddDays(diff.TotalDays)
                                    objDocumentMaster.dbIsAutoRenewal = True
                                    objDocumentMaster.dbIsActive = True
                                    objDocumentMaster.dbCreateUserId = lst.dbCreateUserId
                                    objDocumentMaster.dbCreatedDate = lst.dbCreatedDate
                                    ' Saved with dbId 0, so SaveDocNoManagerMaster stamps it as
                                    ' created; the returned id becomes the parent of the copied
                                    ' products and segments.
                                    Dim docId As Long = SaveDocNoManagerMaster(objDocumentMaster)
                                    ' The replaced master is saved as inactive before its products
                                    ' and segments are copied to the new id.
                                    lst.dbIsActive = False
                                    Dim docmasterId As Long = SaveDocNoManagerMaster(lst)
                                    ' Product mappings of the old master are re-pointed at the new
                                    ' master with dbId 0 and dbInsert True, then saved in one
                                    ' call.
                                    Dim getChileProducts = GetDocumentProductList(Convert.ToInt32(lst.dbId))
                                    For Each tmpproduct In getChileProducts
                                        tmpproduct.dbId = 0
                                        tmpproduct.dbInsert = True
                                        tmpproduct.dbID_DOCNOMANAGER = docId
                                    Next
                                    Dim udpateProductidinDoc As Long = SaveorUpdateProductIdinDocuments(getChileProducts)
                                    ' Each segment is saved as a new row under the new master, and
                                    ' its in-memory dbId is replaced by the new row's id, so the
                                    ' counter updates below write to the copies. The copies keep
                                    ' the old RunningNumber, so counting continues rather than
                                    ' restarting.
                                    For Each dr In objDocNoManagerChilds
                                        dr.dbId_DocNoManagerMaster = docId
                                        dr.dbId = 0
                                        dr.dbId = SaveDocNoManagerDetails(dr)
                                    Next
                                Else
                                    ' An expired master without auto-renewal cannot supply
                                    ' numbers, so the request fails with the configuration
                                    ' message.
                                    Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
                                End If
                            End If

                            If Not lst Is Nothing Then
                                ' Describes the period following lst; only its ValidTo year is
                                ' read, for the LICENSE prefix.
                                Dim objDocMaseter As New DocNoManagerMaster()
                                objDocMaseter.dbId = 0
                                objDocMaseter.dbDocType = lst.dbDocType
                                objDocMaseter.dbClientId = lst.dbClientId
                                objDocMaseter.dbValidFrom = lst.dbValidTo.AddDays(1)
                                Dim diff = lst.dbValidTo.Subtract(lst.dbValidFrom)
                                objDocMaseter.dbValidTo = objDocMaseter.dbValidFrom.AddDays(diff.TotalDays)
                                objDocMaseter.dbIsAutoRenewal = True
                                objDocMaseter.dbIsActive = True
                                objDocMaseter.dbCreateUserId = lst.dbCreateUserId
                                objDocMaseter.dbCreatedDate = lst.dbCreatedDate

                                ' Each type branch runs the same loop: a RunningNumber segment is
                                ' advanced and saved before every segment's text is appended in
                                ' list order. Only LICENSE adds a prefix afterwards, and
                                ' GetDocumentNoBasedInput pads the counter to four digits for
                                ' PROJECT, CONTRACT and LICENSE and to six for other types.
                                If lst.dbDocType = "PROJECT" Then
                                    For Each projetcChild In objDocNoManagerChilds
                                        If projetcChild.dbValue = "RunningNumber" Then
                                            ' A counter still at 0 starts from StartNo plus one.
                                            ' Example: StartNo 1000 gives 1001 on the first call
                                            ' and 1002 on the next.
                                            If projetcChild.dbRunningNumber = 0 Then
                                                projetcChild.dbRunningNumber = projetcChild.dbStartNo + 1
                                            Else
                                                projetcChild.dbRunningNumber = projetcChild.dbRunningNumber + 1
                                            End If
                                            ' The new counter is written before the text is built,
                                            ' so an exception from a later segment still leaves
                                            ' the counter advanced.
                                            Dim updatedocId As Long = SaveDocNoManagerDetails(projetcChild)

                                        End If

                                        ' A null clientId converts to 0 here, and the employee id
                                        ' is narrowed to Integer by the call.
                                        documentNumber = documentNumber + GetDocumentNoBasedInput(EmployeeId, Convert.ToInt32(clientId), projetcChild)
                                    Next
                                ElseIf lst.dbDocType = "INVOICE" Then
                                    For Each invoiceChild In objDocNoManagerChilds
                                        If invoiceChild.dbValue = "RunningNumber" Then
                                            If invoiceChild.dbRunningNumber = 0 Then
                                                invoiceChild.dbRunningNumber = invoiceChild.dbStartNo + 1
                                            Else
                                                invoiceChild.dbRunningNumber = invoiceChild.dbRunningNumber + 1
                                            End If
                                            Dim updatedocId As Long = SaveDocNoManagerDetails(invoiceChild)
                                        End If
                                        documentNumber = documentNumber + GetDocumentNoBasedInput(EmployeeId, Convert.ToInt32(clientId), invoiceChild)
                                    Next
                                ElseIf lst.dbDocType = "REPORT" Then
                                    For Each reportChild In objDocNoManagerChilds
                                        If reportChild.dbValue = "RunningNumber" Then
                                            If reportChild.dbRunningNumber = 0 Then
                                                reportChild.dbRunningNumber = reportChild.dbStartNo + 1
                                            Else
                                                reportChild.dbRunningNumber = reportChild.dbRunningNumber + 1
                                            End If
                                            Dim updatedocId As Long = SaveDocNoManagerDetails(reportChild)
                                        End If
                                        documentNumber = documentNumber + GetDocumentNoBasedInput(EmployeeId, Convert.ToInt32(clientId), reportChild)
                                    Next

                                ElseIf lst.dbDocType = "LICENSE" Then
                                    For Each licenseChild In objDocNoManagerChilds
                                        If licenseChild.dbValue = "RunningNumber" Then
                                            If licenseChild.dbRunningNumber = 0 Then
                                                licenseChild.dbRunningNumber = licenseChild.dbStartNo + 1
                                            Else
                                                licenseChild.dbRunningNumber = licenseChild.dbRunningNumber + 1
                                            End If
                                            Dim updatedocId As Long = SaveDocNoManagerDetails(licenseChild)
                                        End If
                                        documentNumber = documentNumber + GetDocumentNoBasedInput(EmployeeId, Convert.ToInt32(clientId), licenseChild)
                                    Next

                                    ' The LICENSE prefix is added only when a client id was
                                    ' supplied; otherwise the number is just the joined segments.
                                    Dim yearOfCertificate As String = String.Empty
                                    If clientId.HasValue Then
                                        ' If no client matches, companycode is Nothing, and
                                        ' concatenating it with & adds nothing.
                                        Dim companycode = (From a In (New BrareVio).DormeVelClientBasics Where a.ClientID = clientId Select a.ClientCode).FirstOrDefault()
                                        yearOfCertificate = companycode & objDocMaseter.dbValidTo.Year & "."
                                        ' The month comes from TestDate one month ahead, as two
                                        ' digits. Example: client code AB, next-period year 2025,
                                        ' TestDate in March, seal type S and segments giving 0001
                                        ' produce AB2025.04S.0001. An omitted TestDate is the
                                        ' minimum date, which gives month 02.
                                        documentNumber = yearOfCertificate & TestDate.AddMonths(1).ToString("MM") & sealType & "." & documentNumber
                                    End If
                                Else
                                    ' Fallback for any other document type, with the same counter
                                    ' handling as the named branches.
                                    For Each child In objDocNoManagerChilds
                                        If child.dbValue = "RunningNumber" Then
                                            If child.dbRunningNumber = 0 Then
                                                child.dbRunningNumber = child.dbStartNo + 1
                                            Else
                                                child.dbRunningNumber = child.dbRunningNumber + 1
                                            End If
                                            Dim updatedocId As Long = SaveDocNoManagerDetails(child)
                                        End If
                                        documentNumber = documentNumber + GetDocumentNoBasedInput(EmployeeId, Convert.ToInt32(clientId), child)
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
            End If
            ' Any path that appended no text ends here with the configuration message rather than
            ' returning an empty number.
            If documentNumber = "" Then
                Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
            End If

            Return documentNumber
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business DocNoManagerMaster Class in GetDocumentNoBasedOnYear() " & ex.Message, "")
            Throw ex
        End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' insert document master data.
    ''' </summary>
    Public Function SaveDocNoManagerMaster(ByVal objDocument As DocNoManagerMaster) As Long
        ' Upsert for a master. It loads any stored row with the same id, copies the editable
        ' fields onto it and saves it; otherwise it builds a fresh object with id 0. The caller's
        ' dbCreatedDate is never used, because both the created and modified stamps are set to
        ' DateTime.Now here.
        Dim dt As DataTable
        Dim objDocNoManagerMaster As List(Of DocNoManagerMaster) = Nothing
        Dim odoc As DocNoManagerMaster
        Dim docNoId As Long
        Try
            dt = New DataTable
            objDocNoManagerMaster = New List(Of DocNoManagerMaster)
            odoc = New DocNoManagerMaster
            ' GetDocumentMaster takes an Integer, so the Long id is narrowed for this lookup.
            objDocNoManagerMaster = GetDocumentMaster(objDocument.dbId)
            If objDocNoManagerMaster.Count > 0 Then
                objDocNoManagerMaster(0).dbId = objDocument.dbId
                objDocNoManagerMaster(0).dbDocType = objDocument.dbDocType
                objDocNoManagerMaster(0).dbClientId = objDocument.dbClientId
                objDocNoManagerMaster(0).dbValidFrom = objDocument.dbValidFrom
                objDocNoManagerMaster(0).dbValidTo = objDocument.dbValidTo
                objDocNoManagerMaster(0).dbIsAutoRenewal = objDocument.dbIsAutoRenewal
                objDocNoManagerMaster(0).dbIsActive = objDocument.dbIsActive

                ' A stored row keeps its original creator and takes the caller's modifying user; a
                ' row with id 0 takes the caller's creating user.
                If objDocNoManagerMaster(0).dbId > 0 Then
                    objDocNoManagerMaster(0).dbModifiedUserId = objDocument.dbModifiedUserId
                    objDocNoManagerMaster(0).dbModifiedDate = DateTime.Now
                Else
                    objDocNoManagerMaster(0).dbCreateUserId = objDocument.dbCreateUserId
                    objDocNoManagerMaster(0).dbCreatedDate = DateTime.Now
                End If
                ' SaveDocNoManager returns the id from the stored procedure's output parameter, or
                ' 0 if no connection could be opened, and that value becomes the result.
                objDocNoManagerMaster(0).dbId = SaveDocNoManager(objDocNoManagerMaster(0))

                docNoId = objDocNoManagerMaster(0).dbId
            Else
                odoc.dbId = 0
                odoc.dbDocType = objDocument.dbDocType
                odoc.dbClientId = objDocument.dbClientId
                odoc.dbValidFrom = objDocument.dbValidFrom
                odoc.dbValidTo = objDocument.dbValidTo
                odoc.dbIsAutoRenewal = objDocument.dbIsAutoRenewal
                odoc.dbIsActive = objDocument.dbIsActive


                ' odoc.dbId was just set to 0, so this branch always records creation data.
                If odoc.dbId > 0 Then
                    odoc.dbModifiedUserId = objDocument.dbModifiedUserId
                    odoc.dbModifiedDate = DateTime.Now
                Else
                    odoc.dbCreateUserId = objDocument.dbCreateUserId
                    odoc.dbCreatedDate = DateTime.Now
                End If
                odoc.dbId = SaveDocNoManager(odoc)

                docNoId = odoc.dbId
            End If

        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception

            Throw ex
        End Try

        Return docNoId
    End Function

    ''' <summary>
    ''' Insert Document Master.
    ''' </summary>
    Public Function SaveDocNoManager(ByVal objData As DocNoManagerMaster) As Long
        ' Sends every master field to a single insert-or-update procedure, reads the new or
        ' existing id back from the Int64 output parameter @DocumentId and returns it. It returns
        ' 0 without touching the database when the connection does not open.
        Dim odl As DLADOConnection
        Dim dt As DataTable
        Dim strSQL As String
        Dim objdocNoManagerMaster As List(Of DocNoManagerMaster) = Nothing
        Dim docId As Long
        Try
            odl = New DLADOConnection
            dt = New DataTable
            strSQL = String.Empty
            objdocNoManagerMaster = New List(Of DocNoManagerMaster)
            If odl.OpenConnection Then
                strSQL = "udp_InsertorUpdateDocumentNumberManager"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                ' @ID is declared as Int while dbId is a Long.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = objData.dbId
                cmd.Parameters.Add("@DocumentType", SqlDbType.VarChar).Value = objData.dbDocType
                cmd.Parameters.Add("@ClientID_DormeVelClientBasic", SqlDbType.Int).Value = objData.dbClientId
                cmd.Parameters.Add("@ValidFrom", SqlDbType.DateTime).Value = objData.dbValidFrom
                cmd.Parameters.Add("@ValidTo", SqlDbType.DateTime).Value = objData.dbValidTo
                cmd.Parameters.Add("@IsAutoRenewal", SqlDbType.Bit).Value = objData.dbIsAutoRenewal
                cmd.Parameters.Add("@IsActive", SqlDbType.Bit).Value = objData.dbIsActive
                cmd.Parameters.Add("@CreatedUserId", SqlDbType.Int).Value = objData.dbCreateUserId
                cmd.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = objData.dbCreatedDate
                cmd.Parameters.Add("@ModifiedUserId", SqlDbType.Int).Value = objData.dbModifiedUserId
                cmd.Parameters.Add("@ModifiedDate", SqlDbType.DateTime).Value = objData.dbModifiedDate
                Dim outputIdParam As New SqlParameter
                outputIdParam.ParameterName = "@DocumentId"
                outputIdParam.Direction = ParameterDirection.Output
                outputIdParam.DbType = DbType.Int64
                cmd.Parameters.Add(outputIdParam)
                cmd.ExecuteNonQuery()
                docId = CType(cmd.Parameters("@DocumentId").Value, Long)
            Else
                docId = 0
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return docId
    End Function

    ''' <summary>
    ''' Document renewal process
    ''' </summary>
    Public Function GetDocumentProductList(ByVal documentId As Integer) As List(Of DocNoManagerProductMap)
        ' Loads the product mappings of one master for the renewal step. An empty list comes back
        ' when there are no rows or the connection fails.
        Dim objlst As New List(Of DocNoManagerProductMap)
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Try

            If odl.OpenConnection Then
                strSQL = "udp_GetAllDocNoProductMappingByDocNoId"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@DocumentId", SqlDbType.Int).Value = documentId
                dt = odl.ExecuteCommand(cmd)
            End If
            If dt.Rows.Count > 0 Then
                objlst = (From a In dt _
                                Select New DocNoManagerProductMap With {.dbId = a.Field(Of Long)("ID"),
                                                                        .dbID_DOCNOMANAGER = a.Field(Of Long)("ID_DOCNOMANAGER"),
                                                                        .dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE = a.Field(Of Int32)("PISERVICETYPEID_PI_TBLMASTERSERVICETYPE")}).ToList()

            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return objlst
    End Function

    ''' <summary>
    ''' Sends each mapping to the update procedure in one call apiece, in list order. dbInsert tells
    ''' the procedure whether to add or update, and renewal sets it True with dbId 0 so the mappings
    ''' are added under the new master. docId is never assigned, so the result is always 0.
    ''' </summary>
    Public Function SaveorUpdateProductIdinDocuments(productList As List(Of DocNoManagerProductMap)) As Long
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim docId As Long = 0
        Try
            For Each productMap In productList
                If odl.OpenConnection Then
                    strSQL = "udp_UpdateDocumentProductMapping"
                    Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@ID", productMap.dbId)
                    cmd.Parameters.AddWithValue("@DocumentId", productMap.dbID_DOCNOMANAGER)
                    cmd.Parameters.AddWithValue("@ProductId", productMap.dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE)
                    cmd.Parameters.AddWithValue("@IsInsert", productMap.dbInsert)
                    cmd.ExecuteNonQuery()
                End If
            Next
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return docId
    End Function

    ''' <summary>
    ''' insert document detail data.
    ''' </summary>
    Public Function SaveDocNoManagerDetails(ByVal child As DocNoManagerChild) As Long
        ' Upsert for a segment row. It looks the row up by id; if found, it copies the editable
        ' fields onto the loaded row and saves it, otherwise it saves a new row with id 0. The
        ' saved id is returned, and the generator uses it as the segment's id afterwards.
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim odocchild As New DocNoManagerChild
        Dim docChildId As Long
        Try
            If odl.OpenConnection Then
                strSQL = "udp_GetDocNoManagerDetails"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@DocumentChildId", SqlDbType.VarChar).Value = child.dbId
                dt = odl.ExecuteCommand(cmd)
            End If
            If dt.Rows.Count > 0 Then
                Dim objdoc As New List(Of DocNoManagerChild)
                objdoc = (From a In dt _
                                Select New DocNoManagerChild With {.dbId = a.Field(Of Long)("ID"),
                                                                                        .dbValue = a.Field(Of String)("Value"),
                                                                                        .dbValueType = a.Field(Of String)("ValueType"),
                                                                                        .dbStartNo = a.Field(Of Long)("StartNo"),
                                                                                        .dbRunningNumber = a.Field(Of Long)("RunningNumber"),
                                                                                        .dbSortOrder = a.Field(Of Int32)("SortOrder"),
                                                                                        .dbId_DocNoManagerMaster = a.Field(Of Long?)("Id_DocNoManagerMaster"),
                                                                                        .dbCreateUserId = a.Field(Of Int32?)("CreatedUserId"),
                                                                    .dbCreatedDate = a.Field(Of DateTime?)("CreatedDate"),
                                                                    .dbModifiedUserId = a.Field(Of Int32?)("ModifiedUserId"),
                                                                    .dbModifiedDate = a.Field(Of DateTime?)("ModifiedDate")}).ToList()
                ' On a counter update the incoming child came from the database query in the
                ' generator, so the modified user and date it carries are the stored values rather
                ' than fresh stamps.
                objdoc(0).dbId = child.dbId
                objdoc(0).dbValue = child.dbValue
                objdoc(0).dbValueType = child.dbValueType
                objdoc(0).dbStartNo = child.dbStartNo
                objdoc(0).dbRunningNumber = child.dbRunningNumber
                objdoc(0).dbSortOrder = child.dbSortOrder
                objdoc(0).dbId_DocNoManagerMaster = child.dbId_DocNoManagerMaster

                If objdoc(0).dbId > 0 Then
                    objdoc(0).dbModifiedUserId = child.dbModifiedUserId
                    objdoc(0).dbModifiedDate = child.dbModifiedDate
                Else
                    objdoc(0).dbCreateUserId = child.dbCreateUserId
                    objdoc(0).dbCreatedDate = child.dbCreatedDate
                End If
                objdoc(0).dbId = SaveDocNoManagerChild(objdoc(0))

                docChildId = objdoc(0).dbId
            Else

                ' Renewal reaches this branch with dbId 0, so the copied segment is stored as new
                ' with a creation stamp of DateTime.Now.
                odocchild.dbId = 0
                odocchild.dbValueType = child.dbValueType
                odocchild.dbValue = child.dbValue
                odocchild.dbStartNo = child.dbStartNo
                odocchild.dbRunningNumber = child.dbRunningNumber
                odocchild.dbSortOrder = child.dbSortOrder
                odocchild.dbId_DocNoManagerMaster = child.dbId_DocNoManagerMaster


                If odocchild.dbId > 0 Then
                    odocchild.dbModifiedUserId = child.dbModifiedUserId
                    odocchild.dbModifiedDate = DateTime.Now
                Else
                    odocchild.dbCreateUserId = child.dbCreateUserId
                    odocchild.dbCreatedDate = DateTime.Now
                End If
                odocchild.dbId = SaveDocNoManagerChild(odocchild)

                docChildId = odocchild.dbId
            End If

        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return docChildId
    End Function

    ''' <summary>
    ''' Document Creation based on configuration
    ''' </summary>
    Public Function GetDocumentNoBasedInput(employeeId As Integer, clientId As Integer, objData As DocNoManagerChild, Optional test As Boolean = False) As String
        ' Turns one segment into its text. Dynamic (D) segments yield a year, a code or the padded
        ' counter, and any other value type returns dbValue literally. When test is True the
        ' counter is shown one ahead and the codes as a placeholder, so a preview can be built
        ' without saving anything.
        Dim documentNumber As String = String.Empty
        Dim objemp As New BLEmployeeBasics
        Dim code As String = String.Empty
        Dim doctype As String = String.Empty

        Dim validfrom As DateTime = New Date()
        Dim validTo As DateTime = New Date()
        Dim objDocMaster As New List(Of DocNoManagerMaster)
        ' rn is the counter as already advanced and saved by the generator, so it is printed as is
        ' unless test adds one.
        Dim rn As Long = objData.dbRunningNumber
        Try
            If test Then
                rn = objData.dbRunningNumber + 1
            End If
            If Not objData Is Nothing Then
                ' The segment's own master supplies the document type and the validity years; for
                ' a renewed copy this is the new master, so the year segments reflect the new
                ' period.
                objDocMaster = GetDocumentMaster(objData.dbId_DocNoManagerMaster)
                If objDocMaster.Count > 0 Then
                    doctype = objDocMaster(0).dbDocType
                    validfrom = objDocMaster(0).dbValidFrom
                    validTo = objDocMaster(0).dbValidTo
                End If
                ' Segments whose value type is not D are literal text such as separators.
                If objData.dbValueType = "D" Then
                    If objData.dbValue = "DocumentValidityEndYear" Then
                        documentNumber = validTo.Year.ToString
                    ElseIf objData.dbValue = "DocumentValidityStartYear" Then
                        documentNumber = validfrom.Year.ToString
                    ElseIf objData.dbValue = "ProjectCreatedDate" Then
                        ' Uses the date the generator stored on this instance, or the current year
                        ' when no generation call has set it.
                        documentNumber = _projectCreatedDate.GetValueOrDefault(DateTime.Now).Year.ToString
                    ElseIf objData.dbValue = "ProjectScheduledDate" Then
                        documentNumber = _projectScheduledDate.GetValueOrDefault(DateTime.Now).Year.ToString
                    ElseIf employeeId <> 0 AndAlso objData.dbValue = "EmployeeCode" Then
                        code = (From a In objemp.GetEmployeeDetails(employeeId) Select a).FirstOrDefault.dbShortName
                        If code Is Nothing Then
                            code = String.Empty
                        End If
                        ' Codes longer than four characters are cut to their first four, for
                        ' example ABCDEF becomes ABCD, and shorter codes are used whole.
                        If code.Length > 4 Then
                            documentNumber = code.Substring(0, 4)
                        Else
                            documentNumber = code
                        End If
                    ElseIf objData.dbValue = "ERPCode" Then
                        ' In a preview the placeholder stands in for the code; otherwise the
                        ' entity id must have been set on the segment by the generator's loop, or
                        ' the text stays empty and the check below throws.
                        If test Then
                            documentNumber = "XXXX"
                        ElseIf Not test AndAlso objData.dbEntityId > 0 Then
                            Dim objEntityBusiness As New BLEntityERPCode
                            documentNumber = objEntityBusiness.GetEntityDetails(Convert.ToInt64(objData.dbEntityId))
                        End If
                    ElseIf objData.dbValue = "ObjectCode" Then
                        If test Then
                            documentNumber = "XXXX"
                        ElseIf Not test AndAlso objData.dbObjectId > 0 Then
                            Dim objEntityBusiness As New BLEntityERPCode
                            documentNumber = objEntityBusiness.GetObjectDetails(objData.dbObjectId)
                        End If
                    ElseIf UCase(doctype.Trim()) = "PROJECT" OrElse UCase(doctype.Trim()) = "CONTRACT" OrElse UCase(doctype.Trim()) = "LICENSE" Then
                        documentNumber = String.Format("{0:0000}", rn)
                    Else
                        documentNumber = String.Format("{0:000000}", rn)
                    End If
                Else
                    documentNumber = objData.dbValue
                End If
                ' Every segment must produce text; an empty code or value aborts the whole number
                ' with the configuration message.
                If documentNumber = "" Then
                    Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
                End If
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return documentNumber

    End Function

    ''' <summary>
    ''' Insert Document detail.
    ''' </summary>
    Public Function SaveDocNoManagerChild(ByVal objData As DocNoManagerChild) As Long
        ' Sends one segment to the insert-or-update procedure through ExecuteStoredProcedure and
        ' returns the id from the Int64 output parameter @DocumentChildId. It returns 0 when the
        ' connection does not open.
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim objdocNoManagerMaster As New List(Of DocNoManagerMaster)
        Dim docChildId As Long
        Try
            If odl.OpenConnection Then
                strSQL = "udp_InsertorUpdateDocumentNumberManagerDetails"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = objData.dbId
                cmd.Parameters.Add("@ValueType", SqlDbType.VarChar).Value = objData.dbValueType
                cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = objData.dbValue
                cmd.Parameters.Add("@StartNo", SqlDbType.BigInt).Value = objData.dbStartNo
                cmd.Parameters.Add("@RunningNumber", SqlDbType.BigInt).Value = objData.dbRunningNumber
                cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = objData.dbSortOrder
                cmd.Parameters.Add("@Id_DocNoManagerMaster", SqlDbType.BigInt).Value = objData.dbId_DocNoManagerMaster
                cmd.Parameters.Add("@CreatedUserId", SqlDbType.Int).Value = objData.dbCreateUserId
                cmd.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = objData.dbCreatedDate
                cmd.Parameters.Add("@ModifiedUserId", SqlDbType.Int).Value = objData.dbModifiedUserId
                cmd.Parameters.Add("@ModifiedDate", SqlDbType.DateTime).Value = objData.dbModifiedDate
                Dim outputIdParam As New SqlParameter
                outputIdParam.ParameterName = "@DocumentChildId"
                outputIdParam.Direction = ParameterDirection.Output
                outputIdParam.DbType = DbType.Int64
                cmd.Parameters.Add(outputIdParam)
                odl.ExecuteStoredProcedure(cmd)
                docChildId = CType(cmd.Parameters("@DocumentChildId").Value, Long)
                Return docChildId
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Get Document master data.
    ''' </summary>
    Public Function GetDocumentMaster(ByVal id As Integer) As List(Of DocNoManagerMaster)
        ' Loads a master by id through the procedure and maps every returned row, so callers read
        ' element 0. The list is empty when the id is not found or the connection fails.
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim objDocNoManagerMaster As New List(Of DocNoManagerMaster)
        Try
            If odl.OpenConnection Then
                strSQL = "udp_GetDocNoManagerMaster"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@DocumentId", SqlDbType.Int).Value = id
                dt = odl.ExecuteCommand(cmd)
                If dt.Rows.Count > 0 Then
                    objDocNoManagerMaster = (From a In dt Select New DocNoManagerMaster With {
                                                                                                        .dbId = a.Field(Of Long)("ID"),
                                                                                                        .dbDocType = a.Field(Of String)("DocumentType"),
                                                                .dbClientId = a.Field(Of Int32?)("ClientID_DormeVelClientBasic"),
                                                                .dbValidFrom = a.Field(Of Date)("ValidFrom"),
                                                                .dbValidTo = a.Field(Of Date)("ValidTo"),
                                                                .dbIsAutoRenewal = a.Field(Of Boolean)("IsAutoRenewal"),
                                                                .dbIsActive = a.Field(Of Boolean)("IsActive"),
                                                                .dbCreateUserId = a.Field(Of Int32?)("CreatedUserId"),
                                                                .dbCreatedDate = a.Field(Of DateTime?)("CreatedDate"),
                                                                .dbModifiedUserId = a.Field(Of Int32?)("ModifiedUserId"),
                                                                .dbModifiedDate = a.Field(Of DateTime?)("ModifiedDate")}).ToList()

                End If

            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return objDocNoManagerMaster
    End Function

    ''' <summary>
    ''' Document paging master data.
    ''' </summary>
    Public Function GetDocNoManagerPaging(ByVal clientId As Integer, ByVal search As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sorting As String, ByRef recordCount As Long) As List(Of DocNoManagerMaster)
        ' Returns one page of masters for a client and search text. recordCount is set from the
        ' output parameter after the query runs, even when the page itself has no rows.
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim objDocNoManagerMaster As New List(Of DocNoManagerMaster)
        Try
            If odl.OpenConnection Then
                strSQL = "udp_Document_Numbering_sel_Paging"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
                cmd.Parameters.Add("@search", SqlDbType.VarChar).Value = search
                cmd.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
                cmd.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
                Dim outputIdParam As New SqlParameter
                outputIdParam.ParameterName = "@recordCount"
                outputIdParam.Direction = ParameterDirection.Output
                outputIdParam.DbType = DbType.Int64
                cmd.Parameters.Add(outputIdParam)
                dt = odl.ExecuteCommand(cmd)
                recordCount = Convert.ToInt64(outputIdParam.Value)
                If dt.Rows.Count > 0 Then
                    objDocNoManagerMaster = (From a In dt Select New DocNoManagerMaster With {
                                                                                                         .dbId = a.Field(Of Long)("ID"),
                                                                                                         .dbDocType = a.Field(Of String)("DocumentType"),
                                                                 .dbClientId = a.Field(Of Int32?)("ClientID_DormeVelClientBasic"),
                                                                 .dbValidFrom = a.Field(Of Date)("ValidFrom"),
                                                                 .dbValidTo = a.Field(Of Date)("ValidTo"),
                                                                 .dbIsAutoRenewal = a.Field(Of Boolean)("IsAutoRenewal"),
                                                                 .dbIsActive = a.Field(Of Boolean)("IsActive"),
                                                                 .dbCreateUserId = a.Field(Of Int32?)("CreatedUserId"),
                                                                 .dbCreatedDate = a.Field(Of DateTime?)("CreatedDate"),
                                                                 .dbModifiedUserId = a.Field(Of Int32?)("ModifiedUserId"),
                                                                 .dbModifiedDate = a.Field(Of DateTime?)("ModifiedDate")}).ToList()

                End If

            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return objDocNoManagerMaster
    End Function

    ''' <summary>
    ''' Delete document master data.
    ''' </summary>
    Public Function DeleteDocNoManager(docId As Integer) As Integer
        ' Deletes a master through the procedure and returns the procedure's @opId output, or 0
        ' when the connection does not open.
        Dim odl As DLADOConnection
        Dim dt As DataTable
        Dim strSQL As String
        Dim objdocNoManagerMaster As List(Of DocNoManagerMaster) = Nothing

        Try
            odl = New DLADOConnection
            dt = New DataTable
            strSQL = String.Empty
            objdocNoManagerMaster = New List(Of DocNoManagerMaster)
            If odl.OpenConnection Then
                strSQL = "udp_DeleteDocNoManager"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@DocumentId", SqlDbType.Int).Value = docId
                Dim outputIdParam As New SqlParameter
                outputIdParam.ParameterName = "@opId"
                outputIdParam.Direction = ParameterDirection.Output
                outputIdParam.DbType = DbType.Int32
                cmd.Parameters.Add(outputIdParam)
                cmd.ExecuteNonQuery()
                Return CType(cmd.Parameters("@opId").Value, Int32)
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Validation for document master data.
    ''' </summary>
    Public Function GetDocumentNoExist(docType As String) As Boolean
        ' Reports True when the procedure returns at least one row for the document type, and
        ' False when it returns none or the connection fails.
        Dim odl As New DLADOConnection
        Dim dt As New DataTable
        Dim strSQL As String = String.Empty
        Dim result As Boolean = False
        Try
            If odl.OpenConnection Then
                strSQL = "udp_DocumentNoExist"
                Dim cmd As New SqlClient.SqlCommand(strSQL, odl.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@DocumentType", SqlDbType.VarChar).Value = docType
                dt = odl.ExecuteCommand(cmd)
                If dt.Rows.Count > 0 Then
                    result = True
                End If
            End If
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

End Class
