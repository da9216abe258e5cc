' Copies entity, establishment and contact records from two SQL views on an external database into
' the application's own data through the BL business classes. Each public import first calls
' OpenConnection, which builds a SqlConnection from the first PI_SyncSettings row. It then checks
' that the view exists with GetSchema, reads the whole view into a DataTable through ExecuteQuery,
' works row by row, and closes the shared m_dbConnection at the end. Entities are matched on Code
' and inserted or updated, followed by their establishment. Contacts are instead deleted in bulk
' by DeleteSyncedContacts and reinserted. A failing row is logged and the loop moves on, and
' messageKey returns a message key to the caller when the connection or a view is missing.
Imports BralaVex
Imports WELMERIA.Utilities

''' <summary>
''' The connection, command and adapter are instance fields, so an instance should run one import at
''' a time, or calls will overwrite each other's m_dbConnection; each public import opens and closes
''' the connection itself.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLViewImportEntityData
    Inherits BaseBusiness

#Region " Variables "

    ''' <summary>
    ''' DataBase Connection variable
    ''' </summary>
    ''' <remarks>database connection</remarks>
    Private m_dbConnection As SqlClient.SqlConnection

    ''' <summary>
    ''' DataBase Command variable
    ''' </summary>
    ''' <remarks>database Command</remarks>
    Private m_dbCommand As SqlClient.SqlCommand

    ''' <summary>
    ''' DataBase Data Adapter variable
    ''' </summary>
    ''' <remarks>database Data Adapter</remarks>
    Private m_daAdapt As SqlClient.SqlDataAdapter

    ''' <summary>
    ''' Result table of the latest ExecuteQuery call; each call replaces it with a new table, and
    ''' the caller receives that same reference.
    ''' </summary>
    Private dtFill As DataTable

    Private dtReader As SqlClient.SqlDataReader
#End Region

#Region "Functions"

    ''' <summary>
    ''' This function is used to Connect the PI Database
    ''' </summary>
    ''' <returns>True when the connection is open</returns>
    Private Function OpenConnection(ByRef messageKey As String) As Boolean
        ' Uses SQL Server authentication built from the stored user name, password, database and
        ' server; the connection is left open in m_dbConnection for the calling import to use and
        ' then close.
        Try
            Dim oSynchSetting As PI_SyncSetting
            Dim objContext As New BrareVio()

            ' Only the first settings row is used; with no rows FirstOrDefault yields Nothing and
            ' the else branch reports msgSynchronizeConnection.
            oSynchSetting = (From Sync In objContext.PI_SyncSettings Select Sync).FirstOrDefault

            If oSynchSetting IsNot Nothing Then
                m_dbConnection = New SqlClient.SqlConnection("user id=" & oSynchSetting.Username & _
                                                          ";password=" & oSynchSetting.Password & _
                                                          ";initial catalog=" & oSynchSetting.DatabaseName & _
                                                          "; data source=" & oSynchSetting.ServerName & " ")
                ' A newly constructed SqlConnection starts Closed, so this check leads to Open
                ' here.
                If m_dbConnection.State <> ConnectionState.Open Then
                    m_dbConnection.Open()
                End If
                ' An empty key tells the caller the connection succeeded.
                messageKey = ""
                Return True
            Else
                messageKey = "msgSynchronizeConnection" 'Synchronize Settings not found in PI_SyncSettings
                WELMERIA.Utilities.Logger.TraceLog("Synchronize Settings not found in PI_SyncSettings", "")
                Return False
            End If
        Catch ex As Exception
            ' Open failures such as bad credentials or an unreachable server end here, giving the
            ' caller False and the same message key as missing settings.
            If m_dbConnection IsNot Nothing Then m_dbConnection.Close()
            messageKey = "msgSynchronizeConnection"
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in Connection Problem " & ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function is used to Close the PI Database Connection
    ''' </summary>
    Private Sub CloseConnection()
        ' Requires OpenConnection to have assigned m_dbConnection first; on a fresh instance the
        ' field is Nothing and this line throws.
        If m_dbConnection.State <> ConnectionState.Closed Then
            m_dbConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' This function is used to Execute Queries to PI Database
    ''' </summary>
    Private Function ExecuteQuery(ByVal query As String) As DataTable
        ' Needs m_dbConnection already open. Fill reads every row into memory, so the import loops
        ' work from this in-memory copy while the connection is otherwise idle.
        dtFill = New DataTable

        m_dbCommand = New SqlClient.SqlCommand(query, m_dbConnection)
        m_daAdapt = New SqlClient.SqlDataAdapter(m_dbCommand)
        m_daAdapt.Fill(dtFill)

        ' Command and adapter are disposed at once; the returned DataTable holds its own rows and
        ' stays usable.
        m_dbCommand.Dispose()
        m_daAdapt.Dispose()

        Return dtFill
    End Function

    ''' <summary>
    ''' This function is used to Import Establishment & Entity datas from SQL View
    ''' </summary>
    Public Function UpdateInsertEnityAndEstablishment(ByRef messageKey As String) As Boolean
        Try
            ' If OpenConnection fails, execution skips to the end of the function, which returns
            ' the default False with messageKey already set.
            If OpenConnection(messageKey) Then

                Dim objContext As New BrareVio()

                Dim objEntity As BLEntity
                Dim objEstablishment As BLEstablishment
                Dim strErrMsg As String = String.Empty
                Dim strErrCMsg As String = String.Empty
                Dim dt As New DataTable
                Dim Count As Integer = 0
                ' The Tables restrictions are catalog, owner, table name and table type; only the
                ' name slot is filled, so a table or view with this name in any schema passes the
                ' check.
                Dim declareVariable As String() = New String(3) {}

                declareVariable(2) = "VW_SyncEntity"
                Dim tblName As DataTable = m_dbConnection.GetSchema("Tables", declareVariable)

                ' Exit Function returns the default False with msgSynchronizeEntityView, after
                ' closing the connection.
                If tblName.Rows.Count = 0 Then
                    messageKey = "msgSynchronizeEntityView"
                    CloseConnection()
                    Exit Function
                End If

                dt = ExecuteQuery("Select * From VW_SyncEntity")
                If dt.Rows.Count > 0 Then
                    WELMERIA.Utilities.Logger.TraceLog("Record Entity Count in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment() " & Convert.ToString(dt.Rows.Count), "")
                    For Each dr As DataRow In dt.Rows
                        Dim xCode As String = Convert.ToString(dr("Code"))
                        ' FirstOrDefault over Integer IDs gives 0 when no entity has this Code,
                        ' which selects insert instead of update below.
                        Dim EntityID As Integer = ( _
                            From En In objContext.PI_Entities _
                            Where En.Code = xCode _
                            Select En.ID).FirstOrDefault
                        ' The ID of entity type C is looked up for every row and set on each
                        ' imported entity; it is 0 if no such type exists.
                        Dim EntityTypeID As Integer = ( _
                            From ET In objContext.PI_EntityTypes _
                            Where ET.EntityType = "C" _
                            Select ET.ID).FirstOrDefault
                        ' Per-row Try: an exception is logged and the loop continues with the next
                        ' row.
                        Try


                            ' The first two columns are tested by position, not by name; the
                            ' else-branch log calls them name and code, so the view's column order
                            ' matters.
                            If Convert.ToString(dr(1)) <> String.Empty AndAlso Convert.ToString(dr(0)) <> String.Empty Then

                                Dim returnVal As Integer = 0

                                objEntity = New BLEntity
                                objEntity.dbCode = Convert.ToString(dr("Code"))
                                objEntity.dbName = Convert.ToString(dr("Name"))
                                objEntity.dbNIF = Convert.ToString(dr("NIF"))
                                objEntity.dbTelephone = Convert.ToString(dr("Telephone"))
                                objEntity.dbEmail = Convert.ToString(dr("Email"))
                                objEntity.dbAddress = Convert.ToString(dr("Address"))
                                objEntity.dbDoorNo = Convert.ToString(dr("DoorNo"))
                                objEntity.dbContact = Convert.ToString(dr("Contact"))
                                objEntity.dbOfflineAccess = True
                                objEntity.dbID_PI_EntityType = EntityTypeID

                                ' Count grows on every insert or update attempt, whatever
                                ' returnVal comes back, so the final total counts attempts, not
                                ' successes.
                                If EntityID = 0 Then
                                    objEntity.dbID = 0
                                    returnVal = objEntity.InsertPIEntity(objEntity, strErrMsg, strErrCMsg, 0, 0)
                                    Count += 1
                                Else
                                    objEntity.dbID = EntityID
                                    returnVal = objEntity.UpdatePIEntity(objEntity, strErrMsg, strErrCMsg, 0, 0)
                                    Count += 1
                                End If

                                ' A positive returnVal is used as the establishment's parent
                                ' entity ID; 0 or less skips the establishment and logs the error
                                ' texts filled by the entity call.
                                If returnVal > 0 Then
                                    ' The existing establishment is looked up by EntityID from
                                    ' before the save, so for a newly inserted entity this lookup
                                    ' runs with 0.
                                    Dim EstablishmentID As Integer = (From Es In objContext.PI_Establishments Where Es.ID_PI_Entity = EntityID Select Es.ID).FirstOrDefault
                                    objEstablishment = New BLEstablishment()
                                    objEstablishment.dbID_PI_Entity = returnVal
                                    objEstablishment.dbNameofEstablishment = Convert.ToString(dr("Name"))
                                    objEstablishment.dbNIF = Convert.ToString(dr("NIF"))
                                    objEstablishment.dbTelephone = Convert.ToString(dr("Telephone"))
                                    objEstablishment.dbEMail = Convert.ToString(dr("Email"))
                                    objEstablishment.dbAddresses = Convert.ToString(dr("Address"))
                                    objEstablishment.dbDoorNo = Convert.ToString(dr("DoorNo"))

                                    ' No establishment found gives 0 and an insert, whose return
                                    ' value is not checked; only a failed update is logged.
                                    If EstablishmentID = 0 Then
                                        objEstablishment.dbID = 0
                                        Dim returnValueEstablishment As Integer = objEstablishment.InsertEstablishment(objEstablishment)
                                    Else
                                        objEstablishment.dbID = EstablishmentID
                                        If objEstablishment.UpdateEstablishment(objEstablishment) = 0 Then
                                            WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment()  -" & xCode, "")
                                        End If
                                    End If
                                Else
                                    WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment() -" & xCode & " -" & strErrMsg & "-" & strErrCMsg, "")
                                End If
                            Else
                                WELMERIA.Utilities.Logger.TraceLog("Name and code in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment()", "")
                            End If
                        Catch ex As Exception
                            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment() " & ex.Message, "")
                        End Try
                    Next
                    WELMERIA.Utilities.Logger.TraceLog(" VW_SyncEntity Total Count" & Convert.ToString(dt.Rows.Count) & "Updated Count" & Convert.ToString(Count), "")
                End If
                dt = New DataTable
                CloseConnection()
                ' Returns True once the loop finishes, even when single rows failed or were
                ' skipped; only the trace log records those.
                Return True
            End If
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in UpdateInsertEnityAndEstablishment() " & ex.Message, "")
            If m_dbConnection IsNot Nothing Then CloseConnection()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function is used to Import Contact details from SQL View
    ''' </summary>
    Public Function UpdateInsertContact_Entity(ByRef messageKey As String) As Boolean
        Try
            ' As in the entity import, a failed connection returns the default False with
            ' messageKey set by OpenConnection.
            If OpenConnection(messageKey) Then

                Dim objContext As New BrareVio()
                Dim objContact As BLContacts
                Dim Count As Integer = 0
                Dim declareVariable As String() = New String(3) {}

                declareVariable(2) = "VW_SyncContact"
                Dim tblName As DataTable = m_dbConnection.GetSchema("Tables", declareVariable)

                If tblName.Rows.Count = 0 Then
                    messageKey = "msgSynchronizeContactView"
                    CloseConnection()
                    Exit Function
                End If

                ' All previously synced contacts are deleted before the view is read, so the
                ' import replaces them rather than merging. Every row below is inserted with dbID
                ' 0 and marked synced, which lets the next run delete it again. If reading the
                ' view then fails, the deleted contacts are not restored.
                DeleteSyncedContacts()

                Dim dt As New DataTable
                dt = ExecuteQuery("Select * From VW_SyncContact")
                If dt.Rows.Count > 0 Then
                    WELMERIA.Utilities.Logger.TraceLog("Record Contact Count in Business BLViewImportEntityData Class in UpdateInsertContact_Entity() " & Convert.ToString(dt.Rows.Count), "")
                    For Each dr As DataRow In dt.Rows
                        Try
                            Dim xCode As String = Convert.ToString(dr("Code"))
                            Dim xProdId As String
                            Dim xCheckListID As String
                            ' Rows lacking Code, ContactName or EMail fall through without any
                            ' log; the else-branch log further down fires only when the Code
                            ' matches no entity.
                            If xCode <> String.Empty AndAlso _
                                Convert.ToString(dr("ContactName")) <> String.Empty AndAlso _
                                Convert.ToString(dr("EMail")) <> String.Empty Then
                                Dim EntityID As Integer = ( _
                                    From En In objContext.PI_Entities _
                                    Where En.Code = xCode _
                                    Select En.ID).FirstOrDefault

                                If EntityID > 0 Then
                                    objContact = New BLContacts()
                                    objContact.dbID = 0
                                    objContact.dbContactName = Convert.ToString(dr("ContactName"))
                                    objContact.dbDepartment = Convert.ToString(dr("Department"))
                                    objContact.dbTelephone = Convert.ToString(dr("Telephone"))
                                    objContact.dbMobile = Convert.ToString(dr("Mobile"))
                                    objContact.dbFax = Convert.ToString(dr("Fax"))
                                    objContact.dbEMail = Convert.ToString(dr("EMail"))
                                    objContact.dbObservations = Convert.ToString(dr("Observations"))
                                    objContact.dbCompany = Convert.ToString(dr("Company"))
                                    objContact.dbRole = String.Empty
                                    ' Type EN together with dbParentID attaches the contact to the
                                    ' entity whose Code matched.
                                    objContact.dbType = "EN"
                                    objContact.dbParentID = EntityID
                                    objContact.dbSyncedContact = True
                                    Dim main As String = Convert.ToString(dr("IsMainContact"))
                                    xProdId = Convert.ToString(dr("ProductId"))
                                    xCheckListID = Convert.ToString(dr("ChecklistId"))
                                    Dim sendto As String = Convert.ToString(dr("SendReportTo"))

                                    ' Exact, case-sensitive match: a bit column converts to
                                    ' "True", while any other text, including "true" or "1", marks
                                    ' the contact as not main.
                                    If main = "True" Then
                                        objContact.dbIsMainContact = True
                                    Else
                                        objContact.dbIsMainContact = False
                                    End If

                                    ' Only TO or CC, in any letter case, turn on report sending
                                    ' and are stored upper-cased, e.g. "cc" becomes "CC"; for any
                                    ' other value dbSendReportto is left unset.
                                    If sendto <> String.Empty Then
                                        If sendto.ToUpper = "TO" Then
                                            objContact.dbSendReportto = sendto.ToUpper
                                            objContact.dbSendReports = True
                                        ElseIf sendto.ToUpper = "CC" Then
                                            objContact.dbSendReportto = sendto.ToUpper
                                            objContact.dbSendReports = True
                                        Else
                                            objContact.dbSendReports = False
                                        End If
                                    Else
                                        objContact.dbSendReports = False
                                    End If


                                    ' Empty or "0" means no service type. Any other value is
                                    ' converted to Double for the lookup, so non-numeric text
                                    ' throws and the per-row catch drops the row. A number with no
                                    ' matching service type skips the row through Continue For,
                                    ' before any insert and without raising Count.
                                    If Not String.IsNullOrEmpty(xProdId) Then
                                        If xProdId <> "0" Then
                                            Dim prod As Integer = (From product In objContext.PI_TblMasterServiceTypes _
                                                                     Where product.PIServiceTypeId = CType(xProdId, Double) _
                                                                     Select product).Count
                                            If prod > 0 Then
                                                objContact.dbPIServiceTypeId_PI_TblMasterServiceType = Convert.ToInt32(xProdId)
                                            Else
                                                WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Contact beacause productid is not valid  -" & xCode, "")
                                                Continue For
                                            End If
                                        Else
                                            objContact.dbPIServiceTypeId_PI_TblMasterServiceType = Nothing
                                        End If
                                    Else
                                        objContact.dbPIServiceTypeId_PI_TblMasterServiceType = Nothing
                                    End If

                                    ' Same rules as ProductId, checked against the checklist
                                    ' service types; for example ChecklistId "7" with no match
                                    ' skips the row, while "0" inserts the contact with no
                                    ' checklist.
                                    If Not String.IsNullOrEmpty(xCheckListID) Then
                                        If xCheckListID <> "0" Then
                                            Dim prod As Integer = (From Checklist In objContext.DormeVelMastserviceTypes _
                                                                    Where Checklist.ServiceTypeId = CType(xCheckListID, Double) _
                                                                    Select Checklist).Count
                                            If prod > 0 Then
                                                objContact.dbServiceTypeId_DormeVelMastserviceType = Convert.ToInt32(xCheckListID)
                                            Else
                                                WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Contact beacause Checklist is not valid  -" & xCode, "")
                                                Continue For
                                            End If
                                        Else
                                            objContact.dbServiceTypeId_DormeVelMastserviceType = Nothing
                                        End If
                                    Else
                                        objContact.dbServiceTypeId_DormeVelMastserviceType = Nothing
                                    End If

                                    ' Count grows once the insert is attempted, whatever returnVal
                                    ' is; a 0 return is only logged.
                                    Dim returnVal As Integer = objContact.InsertContact(objContact)
                                    Count += 1
                                    If returnVal = 0 Then
                                        WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Business BLViewImportEntityData Class in UpdateInsertContact_Entity()  -" & xCode, "")
                                    End If
                                Else
                                    WELMERIA.Utilities.Logger.TraceLog("Record not Updated in Business BLViewImportEntityData Class in UpdateInsertContact_Entity() check this fileds Code,Email,Name is missing" & xCode, "")
                                End If
                            End If
                        Catch ex As Exception
                            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in UpdateInsertContact_Entity() " & ex.Message, "")
                        End Try
                    Next
                    WELMERIA.Utilities.Logger.TraceLog("VW_SyncContact Total Count " & Convert.ToString(dt.Rows.Count) & "Updated Count" & Convert.ToString(Count), "")
                End If
                dt = New DataTable
                CloseConnection()
                ' Returns True even when rows were skipped or failed; the totals in the trace log
                ' show how many insert attempts were made.
                Return True
            End If
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in UpdateInsertContact_Entity() " & ex.Message, "")
            If m_dbConnection IsNot Nothing Then CloseConnection()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This function is used to delete imported contact list
    ''' </summary>
    Public Sub DeleteSyncedContacts()
        ' Collects the IDs of every contact flagged SyncedContact into a list first, then deletes
        ' them one at a time through BLContacts, so the query finishes before any deletion starts.
        ' It uses its own BrareVio context rather than m_dbConnection, so no import connection has
        ' to be open. Errors are logged and swallowed, so UpdateInsertContact_Entity goes on
        ' inserting even if deletion stops part way, which can leave older synced contacts beside
        ' the new ones.
        Try
            Dim objContext As New BrareVio()
            Dim objBLContact = New BLContacts()
            Dim lstContacts As List(Of Long) = (From con In objContext.PI_Contacts _
                                            Where con.SyncedContact = True _
                                            Select con.ID).ToList
            WELMERIA.Utilities.Logger.TraceLog("Total records to delete " & Convert.ToString(lstContacts.Count), "")
            For Each i In lstContacts
                objBLContact.DeletePIContact(i)
                WELMERIA.Utilities.Logger.TraceLog("Recorded Delted Succesfully " & Convert.ToString(i), "")
            Next

        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLViewImportEntityData Class in DeleteSyncedContacts() " & ex.Message, "")
        End Try
    End Sub
#End Region

End Class
