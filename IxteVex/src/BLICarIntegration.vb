' Business layer for a client's mivoMex integration. It loads and saves one settings row per
' client, answers whether a given feature is enabled for that client, and forwards calls to the
' MELTENEXIntegration service. Every remote method follows the same path:
' GetMivoMexIntegrationSettings reads the client's row by clientId, and GetUserHeader builds
' credentials from that row, or from an employee's ERP login when a userId is given. A new service
' object is then built with that header and the row's URL. Results are mapped into local BL types,
' or upserted into local tables for brands and brand associates, and other failures are wrapped as
' PIException.
Imports PI.Connector.Customer
Imports System.ServiceModel.Web
Imports PI.Utilities
Imports System.Net
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities

Imports PI.Connector
Imports BralaVex
Imports PI.Connector.Customer.MELTENEX
Imports System.IO
Imports PI.Logging
Imports System.Linq.Dynamic.Core
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports PI.TranslationLayer
Imports PI.TranslationLayer.MainBuilder

<DataContract()>
Partial Public Class BLICarIntegration : Inherits BaseBusiness

    ''' <summary>
    ''' Backing field for dbClientID_DormeVelClientBasic. It is an Integer although the property is
    ''' Long, so every value passes through the CInt in the setter.
    ''' </summary>
    Private _dbClientID_DormeVelClientBasic As Integer

    ''' <summary>
    ''' 0 marks settings that have not been saved yet. SaveOrUpdateMivoMexIntegrationSettings
    ''' treats it as an insert.
    ''' </summary>
    <DataMember()>
    Public Property dbId() As Long

    ''' <summary>
    ''' Client id that keys the settings row. GetMivoMexIntegrationSettings and
    ''' GetMivoMexIntegrationAccess both match on it, and the getter widens the stored Integer back
    ''' to Long.
    ''' </summary>
    <DataMember()>
    Public Property dbClientID_DormeVelClientBasic() As Long
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Long)
            ' CInt throws OverflowException for values outside the Int32 range, such as
            ' 3000000000. Such ids fail on assignment, including when the serializer sets this
            ' property.
            _dbClientID_DormeVelClientBasic = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Base address of the service. It is passed to each MELTENEXIntegration instance built below
    ''' and is probed by ValidateServiceURL in the access check.
    ''' </summary>
    <DataMember()>
    Public Property dbWebServiceUrl() As String

    ''' <summary>
    ''' Together with dbPassword, this is the login GetUserHeader sends when no userId is given.
    ''' Calls made for a specific user send that employee's ERP login instead.
    ''' </summary>
    <DataMember()>
    Public Property dbUserName() As String

    <DataMember()>
    Public Property dbPassword() As String

    ''' <summary>
    ''' Main switch for the integration. GetMivoMexIntegrationAccess only considers rows where it is
    ''' set, so the access check treats every feature as off while this is not True.
    ''' </summary>
    <DataMember()>
    Public Property dbIsMivoMexIntegration() As Nullable(Of Boolean)

    ''' <summary>
    ''' The Is* feature flags are nullable. The access check reads a flag with no value as False
    ''' through GetValueOrDefault.
    ''' </summary>
    <DataMember()>
    Public Property dbIsClientSearchIpad() As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbIsSendPdfDocument() As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbIsUpdateClientContact() As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbIsAddIntervention() As Nullable(Of Boolean)

    ''' <summary>
    ''' Written only on insert, when dbId is 0. SaveOrUpdateMivoMexIntegrationSettings ignores it on
    ''' update.
    ''' </summary>
    <DataMember()>
    Public Property dbCreatedUserId() As Integer

    ''' <summary>
    ''' Neither GetMivoMexIntegrationSettings nor SaveOrUpdateMivoMexIntegrationSettings copies the
    ''' two date properties to or from the data row.
    ''' </summary>
    <DataMember()>
    Public Property dbCreatedDate() As DateTime

    ''' <summary>
    ''' Written only on update, when dbId is not 0.
    ''' </summary>
    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)

    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbCreateWorkOrder() As Nullable(Of Boolean)

    ''' <summary>
    ''' Selects which contact field UpdateClientContact changes. The value is handed unchanged to
    ''' the service's UpdateClientContact.
    ''' </summary>
    Public Enum ContactField
        Telefone1 = 1
        Telefone2 = 2
        Telemovel = 3
        Email = 4
    End Enum

    ''' <summary>
    ''' Access types checked by GetMivoMexIntegrationAccess. CarIntegartion reads the main flag
    ''' itself.
    ''' </summary>
    Public Enum CarIntegartionSettings
        CarIntegartion = 1
        ClientSearchIpad = 2
        SendPdfDocument = 3
        UpdateClientContact = 4
        AddIntervention = 5
        CreateWorkOrder = 6
    End Enum

    ''' <summary>
    ''' Tells the service how to read searchText in GetEntitiesDetails. It is passed straight to
    ''' ClientSearch.
    ''' </summary>
    Public Enum EntitySearchType
        Name = 1
        NIF = 2
        Telephone = 3
    End Enum

    ''' <summary>
    ''' Tells the service how to read searchText in InspectionSearch and GetInspectionsDetails. It
    ''' is passed straight to the service's InspectionSearch.
    ''' </summary>
    Public Enum InspectionSearchType
        Registration = 1
        ChassisNumber = 2
        CustomerName = 3
        InspectionNumber = 4
        WorkNumber = 5
        EstimateNumber = 6
    End Enum

    ''' <summary>
    ''' Get Perticular Permission Access of a client
    ''' </summary>
    ''' <param name="accessType"></param>
    ''' <param name="clientId"></param>
    ''' <returns></returns>
    Public Function GetMivoMexIntegrationAccess(ByVal accessType As CarIntegartionSettings, ByVal clientId As Integer, ByRef message As String) As Boolean

        ' Returns True when the client has an active integration row and the requested feature
        ' flag is set. A True result can come with a non-empty message, which means the feature is
        ' enabled but the service URL did not answer with 200. Callers therefore need to check
        ' message as well as the result.
        Dim objDLICarIntegration As New DLICarIntegration

        ' Stays False for any accessType not handled below, so an unlisted value returns False.
        Dim accessTypeValue As Boolean = False
        Dim clientData As PI_MivoMexIntegration = New PI_MivoMexIntegration
        ' Cleared first so a value the caller passed in never survives; only the URL probe below
        ' sets it again.
        message = String.Empty

        ' Takes the first row, in GetData order, for this client that passes the integration
        ' filter. A client with no such row falls through to the final Return False.
        clientData = objDLICarIntegration.GetData.FirstOrDefault(Function(currentData) currentData.ClientID_DormeVelClientBasic = clientId And currentData.IsMivoMexIntegration)

        If Not IsNothing(clientData) Then
            Dim serviceURL As String = clientData.WebServiceUrl
            ' Reading .Value is possible because the filter above only matches rows where the
            ' flag is set. For the same reason isMivomex is True in every branch below.
            Dim isMivomex As Boolean = clientData.IsMivoMexIntegration.Value
            ' Example: accessType AddIntervention with IsAddIntervention holding no value gives
            ' GetValueOrDefault() = False, so the method returns False with message left empty.
            If accessType.Equals(CarIntegartionSettings.AddIntervention) Then
                accessTypeValue = If(isMivomex, clientData.IsAddIntervention.GetValueOrDefault(), False)
            ElseIf accessType.Equals(CarIntegartionSettings.CarIntegartion) Then
                accessTypeValue = clientData.IsMivoMexIntegration
            ElseIf accessType.Equals(CarIntegartionSettings.ClientSearchIpad) Then
                accessTypeValue = If(isMivomex, clientData.IsClientSearchIpad.GetValueOrDefault(), False)
            ElseIf accessType.Equals(CarIntegartionSettings.SendPdfDocument) Then
                accessTypeValue = If(isMivomex, clientData.IsSendPdfDocument.GetValueOrDefault(), False)
            ElseIf accessType.Equals(CarIntegartionSettings.UpdateClientContact) Then
                accessTypeValue = If(isMivomex, clientData.IsUpdateClientContact.GetValueOrDefault(), False)
            ElseIf accessType.Equals(CarIntegartionSettings.CreateWorkOrder) Then
                ' CreateWorkOrder is read without the isMivomex guard the other flags use. It is
                ' still reached only for rows that passed the integration filter.
                accessTypeValue = clientData.CreateWorkOrder.GetValueOrDefault()
            End If

            ' Only an enabled feature triggers the URL probe. A disabled feature returns False
            ' without any network call.
            If accessTypeValue Then
                ' The probe is a full HTTP request to serviceURL, so each granted check costs one
                ' round trip. A failed probe only sets message; it does not change the True
                ' result.
                If Not ValidateServiceURL(serviceURL) Then
                    message = GetDBString("msg_serverDown", "Mivomex server down. Please check if server is in active")
                End If
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Get MivoMexIntegrationSettings
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <returns></returns>
    Public Function GetMivoMexIntegrationSettings(ByVal clientId As Integer) As BLICarIntegration
        ' Builds a BLICarIntegration from the client's settings row. With no row, the returned
        ' object keeps its defaults (dbId 0, URL and credentials Nothing), and
        ' SaveOrUpdateMivoMexIntegrationSettings would treat that object as new settings.
        Dim objDLICarIntegration As New DLICarIntegration
        Dim clientData As PI_MivoMexIntegration = New PI_MivoMexIntegration
        Dim objBLICarIntegration As New BLICarIntegration

        ' Unlike the access check, this match ignores the integration switch. The remote methods
        ' below therefore run with the client's settings whether or not the integration is
        ' switched on.
        clientData = objDLICarIntegration.GetData.FirstOrDefault(Function(currentData) currentData.ClientID_DormeVelClientBasic = clientId)

        If Not IsNothing(clientData) Then
            objBLICarIntegration.dbId = clientData.ID
            ' Goes through the property setter, so the id is narrowed with CInt on the way in.
            objBLICarIntegration.dbClientID_DormeVelClientBasic = clientData.ClientID_DormeVelClientBasic
            objBLICarIntegration.dbIsMivoMexIntegration = clientData.IsMivoMexIntegration
            objBLICarIntegration.dbWebServiceUrl = clientData.WebServiceUrl
            objBLICarIntegration.dbUserName = clientData.UserName
            objBLICarIntegration.dbPassword = clientData.Password
            objBLICarIntegration.dbIsClientSearchIpad = clientData.IsClientSearchIpad
            objBLICarIntegration.dbIsAddIntervention = clientData.IsAddIntervention
            objBLICarIntegration.dbIsSendPdfDocument = clientData.IsSendPdfDocument
            objBLICarIntegration.dbIsUpdateClientContact = clientData.IsUpdateClientContact
            objBLICarIntegration.dbCreateWorkOrder = clientData.CreateWorkOrder
        End If

        Return objBLICarIntegration
    End Function

    ''' <summary>
    ''' Save or update  mivomex integration settings
    ''' </summary>
    ''' <param name="settingsData"></param>
    ''' <param name="messageKey"></param>
    ''' <returns></returns>
    Public Function SaveOrUpdateMivoMexIntegrationSettings(ByVal settingsData As BLICarIntegration, ByRef messageKey As String) As Long
        ' Copies the settings onto a fresh data row. No date fields are assigned here.
        Dim dlMivomexIntegration As New DLICarIntegration
        Dim dataMivomexIntegration As New PI_MivoMexIntegration

        Try
            dataMivomexIntegration.ID = settingsData.dbId
            dataMivomexIntegration.ClientID_DormeVelClientBasic = settingsData.dbClientID_DormeVelClientBasic
            dataMivomexIntegration.IsMivoMexIntegration = settingsData.dbIsMivoMexIntegration
            dataMivomexIntegration.WebServiceUrl = settingsData.dbWebServiceUrl
            dataMivomexIntegration.UserName = settingsData.dbUserName
            dataMivomexIntegration.Password = settingsData.dbPassword
            dataMivomexIntegration.IsClientSearchIpad = settingsData.dbIsClientSearchIpad
            dataMivomexIntegration.IsAddIntervention = settingsData.dbIsAddIntervention
            dataMivomexIntegration.IsSendPdfDocument = settingsData.dbIsSendPdfDocument
            dataMivomexIntegration.IsUpdateClientContact = settingsData.dbIsUpdateClientContact
            dataMivomexIntegration.CreateWorkOrder = settingsData.dbCreateWorkOrder

            ' Only one audit user is written: CreatedUser for an insert, ModifiedUser for an
            ' update. messageKey tells the caller which path ran.
            If dataMivomexIntegration.ID = 0 Then
                messageKey = "Added"
                dataMivomexIntegration.CreatedUser = settingsData.dbCreatedUserId
            Else
                messageKey = "Updated"
                dataMivomexIntegration.ModifiedUser = settingsData.dbModifiedUserId
            End If
            ' Returns whatever the data layer's SaveOrUpdate gives back. Any exception reaches the
            ' caller with its type unchanged.
            Return dlMivomexIntegration.SaveOrUpdate(dataMivomexIntegration)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region " PI Methods "

    ''' <summary>
    ''' Chooses the credentials for a service call. A userId above 0 selects that employee's ERP
    ''' user name and password, and if either is null or empty a PIException with a configuration
    ''' message is raised. A userId of 0 or below, the default, uses the login stored in the
    ''' client's settings with no emptiness check. Example: GetAllCompany(5, clientId) sends
    ''' employee 5's ERP login, while GetCompanies(clientId) sends the settings login.
    ''' </summary>
    Private Function GetUserHeader(ByVal data As BLICarIntegration, Optional ByVal userId As Integer = 0) As UserMivomexAuthHeader

        Dim userHeader As UserMivomexAuthHeader
        Try
            userHeader = New UserMivomexAuthHeader

            If userId > 0 Then
                Dim objBLEmployeeBasics As New BLEmployeeBasics
                Dim employeeData = objBLEmployeeBasics.GetERPUserNameAndPassword(userId)
                ' Or evaluates both checks, so either a missing name or a missing password is
                ' enough to fail.
                If String.IsNullOrEmpty(employeeData.dbERPUserName) Or String.IsNullOrEmpty(employeeData.dbERPPassword) Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_PleaseConfigureUserNameAndPassword", "Please configure the UserName and Password"), "GetUserHeader")
                End If
                userHeader.userid = employeeData.dbERPUserName
                userHeader.password = employeeData.dbERPPassword
            Else
                userHeader.userid = data.dbUserName
                userHeader.password = data.dbPassword
            End If

            Return userHeader

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Lists the service's users as employees, mapping only the user code and name. It uses the
    ''' settings login. It has no separate WebFaultException handler, so every failure is traced and
    ''' wrapped in a new PIException.
    ''' </summary>
    Public Function GetInspectors(ByVal clientId As Integer) As List(Of BLEmployeeBasics)
        Try

            ' Each remote method reloads the settings and builds a new service object on every
            ' call; nothing is cached between calls.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)

            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLEmployeeBasics) = New List(Of BLEmployeeBasics)
            Dim item As BLEmployeeBasics
            Dim users As UtilizadorMivomex() = service.GetUsers()

            ' users.Count is the length of the array, so an empty answer gives an empty list.
            For i As Integer = 0 To users.Count - 1
                item = New BLEmployeeBasics

                item.dbEmployeeCode = users(i).CodigoUtilizador
                item.dbEmployeeName = users(i).NomeUtilizador
                result.Add(item)
            Next

            Return result
        Catch ex As Exception
            Logger.TraceLog("GetInspectors: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetInspectors")
        End Try
    End Function

    ''' <summary>
    ''' Maps each service company to a BLClients, with the company id as client code and the
    ''' description as name. Credentials and error handling are the same as in GetInspectors.
    ''' </summary>
    Public Function GetCompanies(ByVal clientId As Integer) As List(Of BLClients)
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLClients) = New List(Of BLClients)
            Dim item As BLClients
            Dim companies As EmpresaMivomex() = service.GetCompanies()

            For i As Integer = 0 To companies.Count - 1
                item = New BLClients
                item.dbClientCode = companies(i).IdEmpresa
                item.dbClientName = companies(i).Descricao
                result.Add(item)
            Next

            Return result
        Catch ex As Exception
            Logger.TraceLog("GetCompanies: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetCompanies")
        End Try
    End Function

    ''' <summary>
    ''' Maps workshop sections to BLEntity code and name. GetAllSectionWorkshops reads the same
    ''' service call but returns lookup items with trimmed codes and uses an employee login.
    ''' </summary>
    Public Function GetWorkShops(ByVal clientId As Integer) As List(Of BLEntity)
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLEntity) = New List(Of BLEntity)
            Dim item As BLEntity
            Dim workshops As SeccaoOficina() = service.GetWorkshopSection()

            For i As Integer = 0 To workshops.Count - 1
                item = New BLEntity
                item.dbCode = workshops(i).CodigoSeccao
                item.dbName = workshops(i).DescricaoSeccao
                result.Add(item)
            Next

            Return result
        Catch ex As Exception
            Logger.TraceLog("GetWorkShops: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetWorkShops")
        End Try
    End Function

    ''' <summary>
    ''' Adds an intervention to an existing work order, identified by company id and internal
    ''' number, using the login of the employee given by userId. The service's message is only
    ''' logged; the caller gets the Boolean result alone.
    ''' </summary>
    Public Function AddIntervention(ByVal userId As Integer, ByVal companyId As String, ByVal internalNumber As Integer, ByVal complaintText As String, ByVal workshopCode As String, ByVal customerRequest As Boolean, ByVal breakdown As Boolean, ByVal interventionDescription As String(), ByVal clientId As Integer) As Boolean
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim message As String = String.Empty
            Dim result As Boolean = service.AddIntervention(companyId, internalNumber, complaintText, workshopCode, customerRequest, breakdown, interventionDescription, message)
            Logger.TraceLog("AddIntervention Result: " & result & " MEssage: " & message)
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' WebFaultException passes through without logging or rewrapping. Every other
            ' exception is traced and wrapped in a PIException named after the method, and the
            ' methods below follow the same pattern.
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("AddIntervention: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "AddIntervention")
        End Try
    End Function

    ''' <summary>
    ''' Sends each checklist execution of a schedule whose checklist configuration has SendToERP
    ''' set. It makes one SaveInterventionDetailsToMivoMex call per execution, in list order. It
    ''' returns True only after every send completes; a failure stops the loop, and sends already
    ''' made are not undone here.
    ''' </summary>
    Public Function SendInterventionToMivoMex(ByVal userId As Integer, ByVal scheduleID As Long) As Boolean
        Try
            Using db As New BrareVio
                Dim objExecutionDetailsOld As New BLCheckListExecutionDetails

                Dim listExecutionDetailsOld = New List(Of BLCheckListExecutionDetails)
                listExecutionDetailsOld = BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(scheduleID)

                ' The left side is an in-memory list, so this is a LINQ-to-objects join and the
                ' whole configuration table is read into it.
                Dim listExecutionDetails = (From a In listExecutionDetailsOld
                                            Join b In db.PI_ChecklistConfigurations On a.dbID_PI_ChecklistConfiguration Equals b.ID
                                            Where b.SendToERP = True
                                            Select a).ToList()

                For Each item In listExecutionDetails

                    ' scheduleID is narrowed with CInt, so a schedule id above Int32.MaxValue
                    ' throws OverflowException here, which is then wrapped below.
                    SaveInterventionDetailsToMivoMex(userId, item.dbID, item.dbID_PI_ChecklistConfiguration.Value, CInt(scheduleID), item.dbObservations)

                Next

            End Using
            Return True

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("SendInterventionToMivoMex: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "SendInterventionToMivoMex")
        End Try
    End Function

    ''' <summary>
    '''    Method to update a contact field
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="companyId"></param>
    ''' <param name="internalNumber"></param>
    ''' <param name="fieldType"></param>
    ''' <param name="newValue"></param>
    ''' <param name="clientId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateClientContact(ByVal userId As Integer, ByVal companyId As String, ByVal internalNumber As Integer, ByVal fieldType As BLICarIntegration.ContactField, ByVal newValue As String, ByVal clientId As Integer) As Boolean
        ' The ContactField value and newValue go to the service as given. The service's message is
        ' discarded, and only the Boolean is logged and returned.
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim message As String = String.Empty
            Dim result As Boolean = service.UpdateClientContact(companyId, internalNumber, fieldType, newValue, message)
            Logger.TraceLog("UpdateClientContact Result: " & result.ToString())
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("UpdateClientContact: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "UpdateClientContact")
        End Try
    End Function

    ''' <summary>
    ''' Searches customers by the given EntitySearchType, then fetches each match with a separate
    ''' call and converts it with ClientEntity. The lookups use the login of the employee given by
    ''' userId.
    ''' </summary>
    Public Function GetEntitiesDetails(ByVal userId As Integer, ByVal searchText As String, ByVal searchType As EntitySearchType, ByVal clientId As Integer) As List(Of BLEntity)
        Try

            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim client As New Cliente
            Dim result As List(Of BLEntity) = New List(Of BLEntity)

            Dim entityIds = service.ClientSearch(searchText, searchType)

            For i As Integer = 0 To entityIds.Count - 1
                Dim message As String = String.Empty
                ' A Nothing customer is skipped, so the result can be shorter than the id list.
                ' The per-call message is not used.
                client = service.GetCliente(entityIds(i), message)

                If Not client Is Nothing Then result.Add(ClientEntity(client))

                'Restricting number of pages returned to 20 because fething list from MivoMex is slow
                If i = 20 Then
                    ' The check comes after the add, so indices 0 through 20 are processed. That
                    ' is at most 21 lookups; for example, 50 ids yield up to 21 entities.
                    Exit For
                End If
            Next
            Logger.TraceLog("GetEntitiesDetails: List Count:" + result.Count.ToString())
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog("GetEntitiesDetails: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetEntitiesDetails")
        End Try
    End Function

    ''' <summary>A mivoMex client as an entity: not a local row (id 0), its ERP customer number in dbErp_ClientCode.</summary>
    Private Function ClientEntity(ByVal client As Cliente) As BLEntity
        Dim item As New BLEntity
        item.dbID = 0
        item.dbNIF = client.Contribuinte
        item.dbName = client.NomeCliente
        item.dbLocation = client.LocalidadePostal
        item.dbPostalCode = client.CodigoPostal
        item.dbTelephone = client.Telefone1
        ' A customer without country data makes this line throw. The caller catches the
        ' exception and the whole search fails.
        item.dbCountry = client.pais.DescricaoPais
        ' The local country id is found by matching the service's country description text through
        ' BLCountry.GetCountryByDescription.
        item.dbCountryId_DormeVelMastCountry = (New BLCountry).GetCountryByDescription(client.pais.DescricaoPais)
        item.dbErp_ClientCode = client.NumeroCliente.ToString()

        ' Each address part is appended after a space. Starting from an empty dbAddress, parts
        ' {"Rua A", "12"} give " Rua A 12".
        For addressIndex = 0 To client.Morada.Length - 1
            item.dbAddress = item.dbAddress & " " & client.Morada(addressIndex)
        Next

        ' Both dates are set to the current time because the entity is built from remote data, not
        ' read from a stored row.
        item.dbCreationDate = GetCurrentDateTime()
        item.dbModifiedDate = GetCurrentDateTime()
        Return item
    End Function

    Public Function GetEntity(ByVal clientId As Integer, ByVal entityId As Integer) As BLEntity
        ' Fetches one customer with the settings login and maps fewer fields than ClientEntity: no
        ' id, ERP code, local country id or dates. dbAddress is built the same way.
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim client As New Cliente
            Dim item As New BLEntity
            Dim addressIndex As Integer
            Dim message As String = String.Empty

            ' clientId selects the settings row and entityId is the customer number sent to
            ' the service. On a Nothing result, message carries the service's reason into the
            ' exception below.
            client = service.GetCliente(entityId, message)

            If Not client Is Nothing Then

                item = New BLEntity
                item.dbNIF = client.Contribuinte
                item.dbName = client.NomeCliente
                item.dbLocation = client.LocalidadePostal
                item.dbPostalCode = client.CodigoPostal
                item.dbTelephone = client.Telefone1
                item.dbCountry = client.pais.DescricaoPais

                For addressIndex = 0 To client.Morada.Length - 1
                    item.dbAddress = item.dbAddress & " " & client.Morada(addressIndex)
                Next
            Else
                'throw exception not able to fetch data from mivomex"
                Throw ExceptionContainer.PIException(message, "GetEntity")
            End If
            Return item
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetEntity: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetEntity")
        End Try
    End Function

    Public Function InspectionSearch(ByVal searchText As String, ByVal searchType As InspectionSearchType, ByVal clientId As Integer) As Dictionary(Of Integer, String)
        ' Returns the work orders found as a dictionary from internal number to company id.
        ' ToDictionary throws ArgumentException when two results share an internal number, such as
        ' the same number in two companies, and that search then fails as a wrapped PIException.
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim IdMarcacaoObj As IdMarcacao()
            Dim config As New ConfGetMarcacao
            IdMarcacaoObj = service.InspectionSearch(searchText, searchType)
            Return IdMarcacaoObj.ToDictionary(Function(t) t.NumInterno, Function(t) t.IdEmpresa.ToString())
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("InspectionSearch: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "InspectionSearch")
        End Try
    End Function

    Public Function GetWorkShopCode(ByVal companyId As String, ByVal internalNumber As Integer, ByVal clientId As Integer) As String
        ' Reads the section code of one work order through marcacao, detalheMarcacao and seccao. A
        ' Nothing at any step throws NullReferenceException, which is logged and wrapped.
        Try
            Dim inspection As DetalheMarcacaoMivoMex
            Dim config As New ConfGetMarcacao
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            inspection = service.GetInspection(companyId, internalNumber)
            Return inspection.marcacao.detalheMarcacao.seccao.CodigoSeccao
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetWorkShopCode: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetWorkShopCode")
        End Try
    End Function

    Public Function GetInspectionsDetails(ByVal searchText As String, ByVal searchType As InspectionSearchType, ByVal clientId As Integer) As List(Of BLEntity)
        Try
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration), objMivoMexIntegration.dbWebServiceUrl)
            Dim config As New ConfGetMarcacao
            ' Runs the same search as InspectionSearch, then makes one GetInspection call per hit,
            ' with no cap like the one in GetEntitiesDetails.
            Dim workOrderIds = service.InspectionSearch(searchText, searchType)
            Dim details As DetalheMarcacaoMivoMex
            Dim result As List(Of BLEntity) = New List(Of BLEntity)
            ' The client of each work order found, as GetEntitiesDetails gives a client.
            For i As Integer = 0 To workOrderIds.Count - 1
                details = service.GetInspection(workOrderIds(i).IdEmpresa, workOrderIds(i).NumInterno)
                ' Work orders without a customer are skipped. Repeats are kept, so two orders of
                ' one customer give two entities.
                If Not details.marcacao.cliente Is Nothing Then result.Add(ClientEntity(details.marcacao.cliente))
            Next
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetInspectionsDetails: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetInspectionsDetails")
        End Try
    End Function

    ''' <summary>
    ''' Adds an appointment in mivoMex and returns the work order id.
    ''' </summary>
    Public Function AdicionaMarcacao(ByVal userId As Integer, ByVal clientId As Integer, ByVal empressaId As String, ByVal brandId As String, ByVal brandAssociate As String, ByVal sectionWorkshop As String, ByVal kilometer As Integer, ByVal registrationNumber As String, ByVal complaintText As String, ByVal workshopCode As String, ByVal customerRequest As Boolean, ByVal breakdown As Boolean, ByVal interventionDescription As String(), ByRef message As String) As Integer
        Try
            ' message is ByRef and passed through to the service, so the caller sees the service's
            ' message after the call. The returned number is the service's result and is logged
            ' together with that message.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As Integer = service.AdicionaMarcacao(empressaId.ToString(), brandId, brandAssociate, sectionWorkshop, kilometer, registrationNumber, complaintText, workshopCode, customerRequest, breakdown, interventionDescription, message)

            Logger.TraceLog("AdicionaMarcacao: Workorder Id" & result & " , Message" & message)

            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("AdicionaMarcacao: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "AdicionaMarcacao")
        End Try

    End Function

    ''' <summary>
    '''    This method give the all workshop name from MivoMex.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="empressaId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllWorkshops(ByVal userId As Integer, ByVal clientId As Integer, ByVal empressaId As String) As List(Of BLLookupItems)
        Try
            ' Lists the workshops of one company, given by empressaId in ParamOficina, as lookup
            ' items with the trimmed workshop code in SubDescription.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLLookupItems) = New List(Of BLLookupItems)
            Dim item As BLLookupItems
            Dim workshops As ParamOficina = New ParamOficina
            workshops.codigoEmpresa = empressaId
            Dim workshopDetails As Oficina() = service.GetWorkshop(workshops)

            For Each workshopItem In workshopDetails
                item = New BLLookupItems
                item.Description = workshopItem.DescricaoOficina 'API returning description as code
                ' Trim strips padding around the code before it is used as a lookup value.
                item.SubDescription = workshopItem.CodigoOficina.Trim()
                result.Add(item)
            Next


            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetAllWorkshops: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetAllWorkshops")
        End Try
    End Function

    ''' <summary>
    '''    This method give the all Section and Workshop name from MivoMex.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllSectionWorkshops(ByVal userId As Integer, ByVal clientId As Integer) As List(Of BLLookupItems)
        Try
            ' Same service call as GetWorkShops, but with the employee login and trimmed section
            ' codes in SubDescription.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLLookupItems) = New List(Of BLLookupItems)
            Dim item As BLLookupItems
            Dim workshops As SeccaoOficina() = service.GetWorkshopSection()
            For Each workshopItem In workshops
                item = New BLLookupItems
                item.Description = workshopItem.DescricaoSeccao
                item.SubDescription = workshopItem.CodigoSeccao.Trim()
                result.Add(item)
            Next
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetAllSectionWorkshops: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetAllSectionWorkshops")
        End Try
    End Function

    ''' <summary>
    '''    This method give the all Company name from MivoMex.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllCompany(ByVal userId As Integer, ByVal clientId As Integer) As List(Of BLLookupItems)
        Try
            ' Same data as GetCompanies, but returned as lookup items with the trimmed company id
            ' in SubDescription and fetched with the employee login.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)
            Dim result As List(Of BLLookupItems) = New List(Of BLLookupItems)
            Dim item As BLLookupItems
            Dim companies As EmpresaMivomex() = service.GetCompanies()
            For Each company In companies
                item = New BLLookupItems
                item.Description = company.Descricao
                item.SubDescription = company.IdEmpresa.Trim()
                result.Add(item)
            Next
            Return result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.TraceLog("GetAllCompany: " & ex.Message)
            Throw ExceptionContainer.PIException(ex, "GetAllCompany")
        End Try
    End Function

    ''' <summary>
    '''     This method used to get Brands from mivomex software.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <remarks></remarks>
    Public Sub GetAllBrands(ByVal userId As Integer, ByVal clientId As Integer)
        Try
            ' Copies the service's brands into the local economic activity table, matched by brand
            ' code. An existing row gets the trimmed description and keeps its code and id; a
            ' missing code is inserted with ID 0. Nothing is returned to the caller.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)

            Dim brand As Marca() = service.GetAllBrand()

            Logger.TraceLog("GetAllBrands: Result Count: " & brand.Count)
            For Each item In brand

                'Insert / Update Activity Branch
                Dim existingEconomicData As PI_EconomicActivity = DLEcnomicActivities.GetEconomicActivitiesbyCode(item.CodigoMarca)

                Dim newEconomicData As New PI_EconomicActivity
                If existingEconomicData IsNot Nothing Then
                    newEconomicData.Description = item.DescricaoMarca.Trim()
                    newEconomicData.Code = existingEconomicData.Code
                    newEconomicData.ID = existingEconomicData.ID
                    Call DLEcnomicActivities.UpdateEcnomicActivities(newEconomicData)
                Else
                    newEconomicData.Code = item.CodigoMarca.Trim()
                    newEconomicData.Description = item.DescricaoMarca.Trim()
                    newEconomicData.ID = 0
                    Call DLEcnomicActivities.InsertEcnomicActivities(newEconomicData)
                End If

            Next

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Every failure that is not a WebFaultException, including a database error in the
            ' upsert loop, is reported as the server-down message. The original error is not
            ' logged here.
            Throw ExceptionContainer.PIException(GetDBString("msg_serverDown", "Mivomex server down. Please check if server is in active"), "GetAllBrands")
        End Try
    End Sub

    ''' <summary>
    ''' This method used to fetch all the brand in primavera from mivomex.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <remarks></remarks>
    Public Sub GetAllBrandAssociates(ByVal userId As Integer, ByVal clientId As Integer)
        Try
            ' Collects brand associates for every company and workshop pair recorded in
            ' PI_MivoMex_CompanyInfos, then upserts them into the Natureza table by ERP code.
            Dim objMivoMexIntegration = GetMivoMexIntegrationSettings(clientId)
            Dim service As MELTENEXIntegration = New MELTENEXIntegration(GetUserHeader(objMivoMexIntegration, userId), objMivoMexIntegration.dbWebServiceUrl)

            Dim allBrand As New List(Of Marca)

            Using db As New BrareVio

                ' Example: company A with workshops 1, 2 and 3 and company B with workshop 1 give
                ' four service calls. All results are gathered before any local write.
                Dim allCompanyIds = db.PI_MivoMex_CompanyInfos.[Select](Function(a) a.CompanyId).Distinct().ToList()

                For Each ins In allCompanyIds

                    Dim workShopIds = db.PI_MivoMex_CompanyInfos.Where(Function(a) a.CompanyId = ins).[Select](Function(a) a.WorkshopId).Distinct().ToList()

                    ' The remote calls run inside the Using block, so the database context stays
                    ' open until every call has returned.
                    For Each oficinaId In workShopIds

                        Dim parametri As ParamMarcaAssoc = New ParamMarcaAssoc
                        parametri.codigoEmpresa = ins
                        parametri.codigoOficina = oficinaId

                        allBrand.AddRange(service.GetAllBrandAssociates(parametri))

                    Next
                Next

            End Using

            For Each item In allBrand
                Dim newData As New DormeVelMastNatureza
                Dim existingData As DormeVelMastNatureza = DLNatureza.GetNaturezabyCode(item.CodigoMarca).FirstOrDefault()
                ' An update builds a new row that copies the id, ERP code, bookmark text and
                ' validity fields from the existing one and replaces only the description. Only
                ' these listed fields are carried across.
                If existingData IsNot Nothing Then
                    newData.Description = item.DescricaoMarca.Trim()
                    newData.ERP_Code = existingData.ERP_Code
                    newData.NaturezaId = existingData.NaturezaId
                    newData.BookMarkText = existingData.BookMarkText
                    newData.ValdidtyDuration = existingData.ValdidtyDuration
                    newData.ValdidtyType = existingData.ValdidtyType
                    Call DLNatureza.SaveOrUpdate(newData)
                Else
                    newData = New DormeVelMastNatureza
                    newData.ERP_Code = item.CodigoMarca.Trim()
                    newData.Description = item.DescricaoMarca.Trim
                    newData.NaturezaId = 0
                    Call DLNatureza.SaveOrUpdate(newData)
                End If
            Next

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' As in GetAllBrands, every other failure becomes the server-down message.
            Throw ExceptionContainer.PIException(GetDBString("msg_serverDown", "Mivomex server down. Please check if server is in active"), "GetAllBrandAssociates")
        End Try
    End Sub

    ''' <summary>
    ''' Is Service available ? 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateServiceURL(ByVal serviceURL As String) As Boolean
        Try
            ' Returns True only when a request to serviceURL is answered with HTTP 200. Any
            ' exception returns False, for example a Nothing or malformed URL, a non-HTTP scheme
            ' failing the HttpWebRequest conversion, a timeout, or an error status that makes
            ' GetResponse throw.
            Dim IsServerAvailable As Boolean = False

            Dim request As HttpWebRequest = WebRequest.Create(serviceURL)
            ' Redirects are not followed, so a URL that answers with a redirect is reported as
            ' unavailable rather than having its target checked.
            request.AllowAutoRedirect = False
            Dim response As HttpWebResponse = request.GetResponse()

            If response.StatusCode = HttpStatusCode.OK Then
                IsServerAvailable = True
            End If

            ' Closing the response releases its connection, so repeated probes do not hold
            ' connections open.
            response.Close()
            Return IsServerAvailable

        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
