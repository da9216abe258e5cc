Imports BralaVex
Imports WELMERIA.Utilities
<System.Runtime.Serialization.DataContract>
Partial Public Class QuickInspection
    Inherits BaseBusiness
    Private quickProcessHandler As New QuickProcess

    ''' <summary>
    ''' Backing fields for the serialized ids. CheckCommonIdsForDeviceUser fills them on a new
    ''' instance that it returns, so any id whose lookup step is not reached, or that fails partway,
    ''' stays 0 in the result.
    ''' </summary>
    Private _dbID_User As Long
    Private _dbID_Client As Long
    Private _dbID_Entity As Long
    Private _dbID_Project As Long
    Private _dbID_Establishment As Long
    Private _dbID_ProjectObject As Long
    Private _dbID_CheckList As Long

    ''' <summary>
    ''' Each id property carries DataMember and the class carries DataContract, so these seven
    ''' values are what a data-contract serializer writes out for a QuickInspection.
    ''' </summary>
    <System.Runtime.Serialization.DataMember> Public Property ID_User() As Long
        Get
            Return Me._dbID_User
        End Get
        Set(ByVal value As Long)
            Me._dbID_User = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_Client() As Long
        Get
            Return Me._dbID_Client
        End Get
        Set(ByVal value As Long)
            Me._dbID_Client = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_Entity() As Long
        Get
            Return Me._dbID_Entity
        End Get
        Set(ByVal value As Long)
            Me._dbID_Entity = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_Project() As Long
        Get
            Return Me._dbID_Project
        End Get
        Set(ByVal value As Long)
            Me._dbID_Project = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_Establishment() As Long
        Get
            Return Me._dbID_Establishment
        End Get
        Set(ByVal value As Long)
            Me._dbID_Establishment = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_ProjectObject() As Long
        Get
            Return Me._dbID_ProjectObject
        End Get
        Set(ByVal value As Long)
            Me._dbID_ProjectObject = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember> Public Property ID_CheckList() As Long
        Get
            Return Me._dbID_CheckList
        End Get
        Set(ByVal value As Long)
            Me._dbID_CheckList = value
        End Set
    End Property

    ''' <summary>
    ''' Creates an employee for a user name and returns its new id. On a name that already exists,
    ''' or an insert that yields no positive id, it returns 0. messageKey is set only in the
    ''' duplicate case. Once the id is positive, it adds one address, one region and one service for
    ''' the employee, then generates and emails a password.
    ''' </summary>
    Private Function CreateNewUser(ByVal userName As String, ByVal emailId As String, ByRef messageKey As String) As Integer
        Dim BLEmployeeBasics As New BLEmployeeBasics
        ' Any existing employee with exactly this user name counts as a duplicate. The check runs
        ' before anything is written, so a duplicate leaves no partial rows behind.
        Dim userDetails = (From a In BLEmployeeBasics.GetQuery(0) Where a.UserName = userName Select a)
        If userDetails.Count > 0 Then
            messageKey = "UserName Duplicate"
            Return 0
        End If
        ' An id of 0 marks the record as new for the insert; the real id replaces it on the line
        ' that calls InsertDeviceEmployeeDetails.
        BLEmployeeBasics.dbEmployeeId = 0
        BLEmployeeBasics.dbUserName = userName
        ' Code, name and short name all take the user name, since sign-up supplies nothing else
        ' for them.
        BLEmployeeBasics.dbEmployeeCode = userName
        BLEmployeeBasics.dbEmployeeName = userName
        BLEmployeeBasics.dbShortName = userName
        BLEmployeeBasics.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
        BLEmployeeBasics.dbEmailId = emailId
        BLEmployeeBasics.dbDesignationId = DLDesignation.GetDesignationId("Técnico")
        BLEmployeeBasics.dbIsActive = True
        BLEmployeeBasics.dbIsTecnico = True
        BLEmployeeBasics.dbAccessLevelId = DLAccessLevel.GetAccessLevelId("Tecnico")
        ' The remaining fields get fixed defaults. Designation, access level and technician type
        ' come from lookups in the data layer rather than from the caller.
        BLEmployeeBasics.dbMaximumCarga = 10
        BLEmployeeBasics.dbBankid = Nothing
        BLEmployeeBasics.dbModifiedDate = Nothing
        BLEmployeeBasics.dbExpiryDate = Nothing
        BLEmployeeBasics.dbTechnicoTypeId = DLTechnicoType.GetTechnicoTypesID()
        BLEmployeeBasics.dbNIB = Nothing

        ' The insert's return value becomes the employee id. Every dependent row below needs it,
        ' so they are written only when it is positive.
        BLEmployeeBasics.dbEmployeeId = InsertDeviceEmployeeDetails(entityEmployee:=BLEmployeeBasics)
        If BLEmployeeBasics.dbEmployeeId > 0 Then
            Dim newAddress As New BLEmployeeAddress()
            With newAddress
                .dbEmployeeId = BLEmployeeBasics.dbEmployeeId
                ' Address fields take the email and the user name as placeholder values, giving
                ' the address row content for every column set here.
                .dbLocalidade = emailId
                .dbCodigoPostal = userName
                .dbConselho = userName
                .dbDistrito = userName
            End With
            InsertEmployeeAddress(entityEmployee:=newAddress)
            Dim lstEmployeeRegion As New List(Of BLEmployeeRegions)
            Dim objEmpRegions As New BLEmployeeRegions
            objEmpRegions.dbEmployeeId = BLEmployeeBasics.dbEmployeeId
            ' GetRegionId returns the first region's id, or 0 when no regions exist. Every new
            ' user therefore lands in the same region.
            objEmpRegions.dbRegionId = GetRegionId()
            lstEmployeeRegion.Add(objEmpRegions)
            InsertEmployeeRegion(EmployeeRegions:=lstEmployeeRegion)

            Dim lstEmployeeService As New List(Of BLEmployeeServices)
            Dim objEmpService As New BLEmployeeServices
            objEmpService.dbEmployeeId = BLEmployeeBasics.dbEmployeeId
            ' Same pattern for the service: the first service type listed, or 0 if there are none.
            objEmpService.dbID_PI_TblMasterServiceType = GetServiceId()
            lstEmployeeService.Add(objEmpService)
            InsertEmployeeService(EmployeeServices:=lstEmployeeService)

            ' The generated password is not used here. GeneratePassword stores its encrypted form
            ' and emails the plain one, and returns Nothing on failure without stopping the
            ' sign-up.
            GeneratePassword(BLEmployeeBasics.dbEmployeeId)
        End If
        Return BLEmployeeBasics.dbEmployeeId
    End Function

    ''' <summary>
    ''' Logs in a device by treating its device id as a user name. It returns "&lt;id&gt;#Old" for
    ''' an existing employee and "&lt;id&gt;#New" after creating one; for example, an existing
    ''' employee 42 gives "42#Old". A failure returns "0#" followed by the exception text, so
    ''' callers must split on the first '#'.
    ''' </summary>
    Public Function LoginDevice(ByVal pDeviceId As String) As String
        Try
            Dim BLEmployeeBasics As New BLEmployeeBasics
            Dim newEmployeeId As Long = 0
            Dim loginStatus As String = String.Empty

            ' Uses this class's GetQuery with enterprise 0. FirstOrDefault yields Nothing when no
            ' employee has this user name, which leads to the creation branch.
            BLEmployeeBasics = BLEmployeeBasics.GetData(From a In GetQuery() Where a.UserName = pDeviceId Select a).FirstOrDefault
            If BLEmployeeBasics IsNot Nothing Then
                newEmployeeId = BLEmployeeBasics.dbEmployeeId
                loginStatus = "Old"
            Else
                Dim msg As String = String.Empty
                ' A new device user gets a fixed support address as its email. If creation fails
                ' the id is 0, so the result reads "0#New".
                newEmployeeId = CreateNewUser(pDeviceId, "Support@company.example", msg)
                loginStatus = "New"
            End If

            Return String.Concat(CStr(newEmployeeId), "#", loginStatus)
        Catch ex As Exception
            Return String.Concat("0#", ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Creates the user, then sets up that user's client, entity, project, establishment and
    ''' checklist for the device. Rethrow is passed as True, so a failure during that setup reaches
    ''' the Catch and makes SignUp return False even though the employee row already exists. On a
    ''' duplicate name, messageKey comes back from CreateNewUser.
    ''' </summary>
    Public Function SignUp(ByVal userName As String, ByVal emailId As String, ByVal deviceId As String, ByRef messageKey As String) As Boolean
        Try
            Dim newUserId = CreateNewUser(userName, emailId, messageKey)
            If newUserId > 0 Then
                CheckCommonIdsForDeviceUser(deviceId, newUserId, True)
            End If
            Return newUserId > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets a password by user name. An unknown name sets messageKey to its invalid-name key. A
    ''' Nothing result from GeneratePassword, or any exception, sets "Error". True means a new
    ''' password was stored and emailed.
    ''' </summary>
    Public Function ForgotPassword(ByVal userName As String, ByRef messageKey As String) As Boolean
        Dim employeeBasics As New BLEmployeeBasics
        Try
            Dim userDetails = From userData In BLEmployeeBasics.GetQuery(0) Where userData.UserName = userName
            If userDetails.Count > 0 Then
                ' Takes the first matching employee; duplicates are prevented at creation by
                ' CreateNewUser.
                employeeBasics = employeeBasics.GetData(userDetails).FirstOrDefault()
                If GeneratePassword(employeeBasics.dbEmployeeId) Is Nothing Then
                    messageKey = "Error"
                    Return False
                End If
                Return True
            Else
                messageKey = "Invalied UserName"
                Return False
            End If
        Catch ex As Exception
            messageKey = "Error"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The shared employee source for the lookups in this class. With the default enterprise id 0
    ''' it is what LoginDevice and GeneratePassword search.
    ''' </summary>
    Private Shared Function GetQuery(Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of DormeVelEmployeeBasic)
        Return DLEmployeeBasics.GetAllEmployeeDetails(enterpriseId)
    End Function

    ''' <summary>
    ''' Maps the business object onto a new LINQ entity and returns whatever the data layer's insert
    ''' returns. CreateNewUser treats that value as the new employee id.
    ''' </summary>
    Private Shared Function InsertDeviceEmployeeDetails(ByVal entityEmployee As BLEmployeeBasics) As Integer
        Dim dlEmployee As New DormeVelEmployeeBasic
        MapToLinqEntity(entityEmployee, dlEmployee)
        Return DLEmployeeBasics.InsertEmployeeDetails(dlEmployee)
    End Function

    Private Shared Function InsertEmployeeAddress(ByVal entityEmployee As BLEmployeeAddress) As Long
        Dim linqEmployeeAddress As New DormeVelEmployeeAddress()
        MapToLinqEntity(entityEmployee, linqEmployeeAddress)
        Return DLEmployeeAddress.InsertEmployeeAddress(linqEmployeeAddress)
    End Function

    ''' <summary>
    ''' Maps every business region into its own LINQ entity and inserts the whole list in one
    ''' data-layer call. An empty list is passed through as an empty list.
    ''' </summary>
    Private Shared Function InsertEmployeeRegion(ByVal EmployeeRegions As List(Of BLEmployeeRegions)) As Integer
        Dim dlEmployeeRegion As New List(Of DormeVelEmployeeRegion)()
        For i = 0 To EmployeeRegions.Count - 1
            Dim employeeRegionEntity As New DormeVelEmployeeRegion()
            MapToLinqEntity(EmployeeRegions(i), employeeRegionEntity)
            dlEmployeeRegion.Add(employeeRegionEntity)
        Next
        Return DLEmployeeRegions.InsertEmployeeRegion(dlEmployeeRegion)
    End Function
    ''' <summary>
    ''' FirstOrDefault on an Integer sequence gives 0 when the region list is empty, so callers get
    ''' 0 rather than an exception.
    ''' </summary>
    Private Shared Function GetRegionId() As Integer
        Dim regionList As List(Of BLRegions) = BLRegions.GetAllRegions()
        Return regionList.Select(Function(a) a.dbRegionId).FirstOrDefault()
    End Function
    Private Shared Function InsertEmployeeService(ByVal EmployeeServices As List(Of BLEmployeeServices)) As Integer
        Dim dlEmployeeService As New List(Of DormeVelEmployeeService)()
        For i = 0 To EmployeeServices.Count - 1
            Dim employeeServiceEntity As New DormeVelEmployeeService()
            MapToLinqEntity(EmployeeServices(i), employeeServiceEntity)
            dlEmployeeService.Add(employeeServiceEntity)
        Next
        Return DLEmployeeServices.InsertEmployeeService(dlEmployeeService)
    End Function
    Private Shared Function GetServiceId() As Integer
        Dim serviceList As List(Of BLPIServiceTypes) = BLPIServiceTypes.GetAllPIServiceTypes(0)
        Return serviceList.Select(Function(a) a.dbPIServiceTypeId).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Loads the employee by id, creates a random numeric password, stores its encrypted form, then
    ''' emails the plain text. The plain password is returned on success. Any failure returns
    ''' Nothing, including an id with no employee, which fails when the Nothing record is used.
    ''' Client_Id and languageId are only forwarded to the email call.
    ''' </summary>
    Private Shared Function GeneratePassword(ByVal UserId As Long, Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As String
        Try
            Dim BLEmployeeBasics As New BLEmployeeBasics
            Dim emailBuss As New EmailBusiness
            Dim Password As String
            Dim PasswordEncrypt As String
            BLEmployeeBasics = New BLEmployeeBasics
            BLEmployeeBasics = BLEmployeeBasics.GetData(From a In GetQuery() Where a.EmployeeId = UserId Select a).SingleOrDefault()
            Password = gerar_letra()
            ' cryptData receives the employee id and user name along with the password, so the
            ' stored value is produced from the password together with this employee's identity.
            PasswordEncrypt = Encrypt.cryptData(Password, IIf(IsDBNull(BLEmployeeBasics.dbEmployeeId), 0, BLEmployeeBasics.dbEmployeeId), BLEmployeeBasics.dbUserName, "")
            ' Setting the id again to UserId ensures the update below targets the requested
            ' employee row.
            BLEmployeeBasics.dbEmployeeId = UserId
            BLEmployeeBasics.dbPassword = PasswordEncrypt
            UpdateEmployeeDetails(BLEmployeeBasics)
            ' The update runs before the email. If sending fails, the new password is already
            ' stored, yet Nothing is returned.
            emailBuss.SendUserPassword(Password, BLEmployeeBasics.dbUserName, BLEmployeeBasics.dbUserName, BLEmployeeBasics.dbEmailId, Client_Id, languageId)
            Return Password
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Turns four cryptographically random bytes into an unsigned 32-bit number and returns its
    ''' decimal text, from 1 to 10 digits long (0 to 4294967295). On a little-endian machine the
    ''' bytes 01 00 00 00 give "1".
    ''' </summary>
    Private Shared Function gerar_letra() As String
        Try
            Dim numero As UInteger
            Dim randomBytes(3) As Byte
            Using randomGenerator As New System.Security.Cryptography.RNGCryptoServiceProvider()
                randomGenerator.GetBytes(randomBytes)
            End Using
            numero = BitConverter.ToUInt32(randomBytes, 0)
            Return CStr(numero)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Mirrors InsertDeviceEmployeeDetails but calls the data layer's update; the row is identified
    ''' by the mapped employee id.
    ''' </summary>
    Private Shared Function UpdateEmployeeDetails(ByVal entityEmployee As BLEmployeeBasics) As Long
        Dim dlEmployee As New DormeVelEmployeeBasic()
        MapToLinqEntity(entityEmployee, dlEmployee)
        Return DLEmployeeBasics.UpdateEmployeeDetails(dlEmployee)
    End Function

    Private Shared Function GetNewCreatedUserId(ByVal userName As String) As Long
        Dim BLEmployeeBasics As New BLEmployeeBasics
        Dim userDetails = (From a In GetQuery() Where a.UserName = userName Select a)
        BLEmployeeBasics = New BLEmployeeBasics
        Return BLEmployeeBasics.GetData(userDetails).SingleOrDefault().dbEmployeeId
    End Function

    Private Shared Function GetNewCreatedClientId(ByVal clientName As String) As Long
        Dim BLClients As New BLClients
        Try
            Dim clientDetails = (From a In GetClientQuery() Where a.ClientName = clientName Select a)
            If clientDetails.Count > 0 Then
                Return BLClients.GetData(clientDetails).FirstOrDefault().dbClientId
            End If
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Finds the user's client in three steps. First, a client the user created. Next, a client
    ''' whose name contains the device id, whose creator is then switched to this user. Otherwise, a
    ''' new client named "C_" plus the device id. Example: user 7 on device ABC finds "C_ABC" in the
    ''' second step; once its creator becomes 7, later calls stop at the first step. Any exception
    ''' returns 0.
    ''' </summary>
    Private Shared Function GetClientID(ByVal userID As Integer, ByVal deviceID As String) As Long
        Try
            Dim clientID As Integer
            Dim BLClients As New BLClients
            ' Check whether client is created by user(technician)
            Dim clientDetails = (From a In GetClientQuery() Where a.CreatorUserId = userID Select a)
            ' If created take that client id
            If clientDetails.Count > 0 Then
                clientID = BLClients.GetData(clientDetails).FirstOrDefault().dbClientId
            Else
                clientDetails = (From a In GetClientQuery() Where a.ClientName.Contains(deviceID) Select a)
                If clientDetails.Count > 0 Then
                    Dim existingClient As BLClients = BLClients.GetData(clientDetails).FirstOrDefault
                    clientID = existingClient.dbClientId
                    ' The creator is changed on a freshly loaded copy of the client from
                    ' GetClient, not on the object returned by the name search.
                    Dim obj As BLClients = (New BLClients()).GetClient(clientID).FirstOrDefault
                    obj.dbCreatorUserId = userID
                    obj.UpdateClients(obj)
                    clientID = existingClient.dbClientId
                End If
            End If
            ' clientID stays 0 when neither search matched, and only then is a client created.
            If clientID <= 0 Then
                Dim createClientProcess As New QuickProcess
                clientID = createClientProcess.CreateClient(String.Concat("C_", deviceID), userID, String.Empty)
            End If
            Return clientID
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Private Shared Function GetClientQuery() As IQueryable(Of DormeVelClientBasic)
        Return DLClients.GetAllClients()
    End Function

    Private Shared Function GetNewCreatedEntityId(ByVal entityName As String) As Long
        Dim BLEntity As New BLEntity()
        Dim entityDetails = (From a In DLEntity.GetData() Where a.Name = entityName Select a)
        If entityDetails.Count > 0 Then
            Return BLEntity.GetData(entityDetails).FirstOrDefault().dbID
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Finds or creates the user's ad hoc entity, named "AdHoc-&lt;userID&gt;" (user 7 gives
    ''' "AdHoc-7"). It first tries an entity with that exact name created by the user. Next it tries
    ''' an entity whose name or NIF contains the device id, renaming it and assigning it to the
    ''' user. Failing both, it creates one. This method has no Try, so exceptions reach
    ''' CheckCommonIdsForDeviceUser.
    ''' </summary>
    Private Shared Function GetEntityId(ByVal userID As Integer, ByVal deviceID As String) As Long
        Dim BLEntity As New BLEntity
        Dim searchCriteriaAdHoc As String = String.Format("AdHoc-{0}", userID)
        Dim entityID As Long
        ' AdHoc Entity is already created, so simply get it and pass to establishment
        Dim entityDetails = (From a In DLEntity.GetData() Where a.CreatorUserId = userID AndAlso a.Name = searchCriteriaAdHoc Select a)
        If entityDetails.Count > 0 Then
            entityID = BLEntity.GetData(entityDetails).FirstOrDefault().dbID
        Else
            entityDetails = (From a In DLEntity.GetData() Where a.Name.Contains(deviceID) OrElse a.NIF.Contains(deviceID) Select a)
            If entityDetails.Count > 0 Then
                ' It has AdHoc entities, get the first one and assign it to the user
                Dim existingEntity As BLEntity = BLEntity.GetData(entityDetails).FirstOrDefault()
                entityID = existingEntity.dbID
                Dim errorMessage As String = String.Empty
                Dim messageKey As String = String.Empty
                Dim entityObject As BLEntity = existingEntity.GetPIEntity(entityID).FirstOrDefault()
                entityObject.dbCreatorUserId = userID
                entityObject.dbName = searchCriteriaAdHoc
                ' The id becomes whatever UpdatePIEntity returns. If that is not positive, the
                ' creation step below runs.
                entityID = entityObject.UpdatePIEntity(entityObject, messageKey, errorMessage, 0, 0)
            End If
        End If
        If entityID <= 0 Then
            Dim entityProcess As New QuickProcess
            ' A new entity gets the ad hoc name directly, with the device id as its second
            ' argument, so the exact-name search finds it on later calls.
            entityID = entityProcess.CreateEntity(searchCriteriaAdHoc, deviceID, String.Empty, String.Empty, userID)
        End If
        Return entityID
    End Function


    Private Shared Function GetNewCreatedProjectId(ByVal projectName As String) As Long
        Dim projectData = From a In DLProjects.GetProjectsId(projectName)
        If DLProjects.GetProjectsId(projectName).Count > 0 Then
            Return projectData.FirstOrDefault().ProjectId
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Finds or creates the user's project. It first tries a project by this user whose name
    ''' contains "AdHoc-&lt;userID&gt;". Next it tries any project whose name contains the device
    ''' id, renaming it to that form and assigning it to the user. Otherwise it creates
    ''' "P_&lt;deviceId&gt;" for the given client and entity. Example for user 7 on ABC: a created
    ''' "P_ABC" misses the first search next time, is found by the second, and is renamed "AdHoc-7".
    ''' </summary>
    Private Shared Function GetProjectId(ByVal userID As Long, ByVal deviceId As String, ByVal clientId As Integer, ByVal entityId As Long) As Long
        Dim newProjectName As String = String.Format("AdHoc-{0}", userID)
        Dim searchCriteria As String = String.Concat("P_", deviceId)
        Dim projectID As Integer
        Dim projectDetails = (From a In DLProjects.GetAllProjects(False) Where a.CreatorUserId = userID AndAlso a.ProjectName.Contains(newProjectName) Select a)
        If projectDetails.Count > 0 Then
            projectID = projectDetails.FirstOrDefault().ProjectId
        Else
            projectDetails = (From a In DLProjects.GetAllProjects(False) Where a.ProjectName.Contains(deviceId) Select a)
            If projectDetails.Count > 0 Then
                Dim BLProjects As New BLProjects
                projectID = projectDetails.FirstOrDefault().ProjectId
                Dim errorMessaage As String = String.Empty
                Dim messageKey As String = String.Empty
                Dim projectObject As BLProjects = BLProjects.GetData(projectDetails).FirstOrDefault()
                projectObject.dbProjectName = newProjectName
                projectObject.dbCreatorUserId = userID
                ' As with the entity, the id is replaced by the update's return value, and a
                ' non-positive result falls through to creation.
                projectID = BLProjects.UpdateProjectData(projectObject, messageKey)
            End If
        End If
        If projectID <= 0 Then
            Dim projectProcess As New QuickProcess
            projectID = projectProcess.CreateProject(searchCriteria, clientId, userID, entityId, 0, String.Empty)
        End If
        Return projectID
    End Function

    ''' <summary>
    ''' Returns the first establishment id returned for this name, or 0 when there is none.
    ''' </summary>
    Public Shared Function GetNewCreatedObjectId(ByVal objectName As String) As Long
        Dim objectDetails = (From a In DLEstablishment.GetEstablishmentId(objectName))
        If DLEstablishment.GetEstablishmentId(objectName).Count > 0 Then
            Return objectDetails.FirstOrDefault().ID
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reuses the first establishment belonging to the entity. Otherwise it creates
    ''' "O_AdHoc-&lt;userId&gt;", using the device id for three of its fields, tied to the entity
    ''' and project. userId arrives as text and is converted back with CInt for the creation call.
    ''' </summary>
    Private Shared Function GetObjectId(ByVal entityId As Long, ByVal deviceId As String, ByVal projectId As Integer, ByVal userId As String) As Long
        Dim objectID As Long
        Dim objectDetails = (From a In DLEstablishment.GetData() Where a.ID_PI_Entity = entityId Select a)
        If objectDetails.Count > 0 Then
            objectID = objectDetails.FirstOrDefault().ID
        End If
        If objectID <= 0 Then
            Dim objectName As String = String.Concat("O_AdHoc-", userId)
            Dim objectProcess As New QuickProcess
            objectID = objectProcess.CreateEstablishment(objectName, deviceId, deviceId, deviceId, entityId, projectId, CInt(userId), String.Empty)
        End If
        Return objectID
    End Function

    ''' <summary>
    ''' Returns the existing link between this project and establishment, or creates one. Repeated
    ''' calls for the same pair therefore reuse one link.
    ''' </summary>
    Private Shared Function GetProjectObjectId(ByVal pProjectId As Long, ByVal pObjectId As Long) As Integer
        Dim projectObjectDetails = (From a In DLProjectObjects.GetData() Where (a.ProjectId = pProjectId) AndAlso a.EstablishmentID = pObjectId Select a)
        If projectObjectDetails.Count > 0 Then
            Return projectObjectDetails.FirstOrDefault().ProjectObjectId
        Else
            Dim processHandler As New QuickProcess
            Dim projectObjectId = processHandler.CreateProjectObject(CInt(pProjectId), CInt(pObjectId))
            Return projectObjectId
        End If
    End Function

    ''' <summary>
    ''' The checklist an ad hoc inspection of the project uses: the first active checklist of the
    ''' project's product (template checklists left out), or 0 when there is none.
    ''' </summary>
    Private Shared Function GetChecklistId(ByVal pProjectId As Long) As Long
        ' A null Active counts as active and a null IsTemplate as not a template. Ordering by
        ' ServiceTypeId makes "first" the lowest id. FirstOrDefault runs the query inside the
        ' Using, before the context is disposed, and yields 0 when nothing matches.
        Using dc As New BrareVio
            Return (From PB In dc.DormeVelProjectBasics Join ST In dc.DormeVelMastserviceTypes On PB.PIServiceTypeID Equals ST.PIServiceTypeId
                    Where PB.ProjectId = pProjectId AndAlso ST.Active.GetValueOrDefault(True) AndAlso Not ST.IsTemplate.GetValueOrDefault(False)
                    Order By ST.ServiceTypeId
                    Select ST.ServiceTypeId).FirstOrDefault()
        End Using
    End Function

    ''' <summary>
    ''' An error is logged and the ids found so far are returned; with rethrow (sign-up) it is
    ''' thrown on as well.
    ''' </summary>
    Public Function CheckCommonIdsForDeviceUser(ByVal pDeviceId As String, ByVal pUserId As Integer, Optional ByVal rethrow As Boolean = False) As QuickInspection
        ' Builds a new result object rather than filling Me. Steps run in dependency order: the
        ' client and entity feed the project, the entity and project feed the establishment, and
        ' the project is assigned to the user before the project-object link and checklist are
        ' looked up.
        Dim commonIds As New QuickInspection
        Try

            commonIds.ID_User = pUserId

            ' GetClientID swallows its own errors and returns 0, so a failed client lookup does
            ' not reach this Catch. It leaves ID_Client at 0 and is passed on as the project's
            ' client.
            Dim enterpriseId = GetClientID(pUserId, pDeviceId)
            commonIds.ID_Client = enterpriseId

            Dim enterpriseEntityId = GetEntityId(pUserId, pDeviceId)
            commonIds.ID_Entity = enterpriseEntityId

            ' The project step depends on both ids above.
            Dim projectId = GetProjectId(pUserId, pDeviceId, enterpriseId, enterpriseEntityId)
            commonIds.ID_Project = projectId

            ' pUserId is an Integer but GetObjectId takes it as a String; it is converted
            ' implicitly here and back with CInt there.
            Dim pobjectID = GetObjectId(enterpriseEntityId, pDeviceId, projectId, pUserId)
            commonIds.ID_Establishment = pobjectID

            Dim projectAsgnBussiness As New BLAgendamentor
            ' Runs even when projectId is 0. Only the steps in the If below are guarded by a
            ' positive project id.
            projectAsgnBussiness.AssignProjectsToNewUser(projectId, pUserId)

            ' data handler for project_object should be called only after projects are assigned to user successfully
            If (projectId > 0) Then
                ' With no positive project id, ID_ProjectObject and ID_CheckList stay 0 in the
                ' returned object.
                Dim projectObjectId = GetProjectObjectId(projectId, pobjectID)
                Dim getChekList = GetChecklistId(projectId)
                commonIds.ID_ProjectObject = projectObjectId
                commonIds.ID_CheckList = getChekList
            End If

        Catch ex As Exception
            ' After logging, the partially filled commonIds is returned unless rethrow is set, as
            ' SignUp sets it.
            Logger.ErrorLog(ex)
            If rethrow Then Throw
        End Try

        Return commonIds
    End Function

    ''' <summary>
    ''' Saves client details entered for a project object. It renames the entity, then rewrites the
    ''' address and contact fields of the project object's establishment. Success is reported
    ''' whenever no exception escapes. Because the entity update runs first, a failure in the
    ''' establishment part leaves the new entity name saved.
    ''' </summary>
    Public Function SaveClientData(ByVal data As ProjectObjectDetails, ByVal userId As Integer, ByRef messageKey As String) As Boolean
        Dim BLProjectObject As BLProjectObjects
        Dim BLEntity As BLEntity
        Dim BLEstablishment As BLEstablishment
        Dim errorMessage As String = String.Empty
        Try
            BLProjectObject = BLProjectObjects.GetProjectObjectForEdit(data.ProjectObjectId).FirstOrDefault
            BLEntity = New BLEntity
            Dim BLEntityobject = BLEntity.GetPIEntity(data.EntityId).FirstOrDefault
            BLEntityobject.dbName = data.Name
            BLEntityobject.dbModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            BLEntityobject.UpdatePIEntity(BLEntityobject, messageKey, errorMessage, 0, 0)

            BLEstablishment = New BLEstablishment
            ' dbEstablishmentId is read with .Value, so a project object without an establishment
            ' throws here. The Catch then logs it and reports the message.
            Dim BLEstablishmentobject = BLEstablishment.GetEstablishment(BLProjectObject.dbEstablishmentId.Value).FirstOrDefault
            BLEstablishmentobject.dbAddresses = data.Address
            BLEstablishmentobject.dbDoorNo = data.DoorNo
            BLEstablishmentobject.dbFloor = data.Floor
            BLEstablishmentobject.dbBlock = data.Block
            BLEstablishmentobject.dbNaturezaId_DormeVelMastNatureza = data.NaturezaId_DormeVelMastNatureza
            BLEstablishmentobject.dbPostalCode = data.PostalCode
            BLEstablishmentobject.dbLocation = data.Location
            BLEstablishmentobject.dbTelephone = data.Telephone
            BLEstablishmentobject.dbEMail = data.EMail
            BLEstablishmentobject.dbNameofEstablishment = data.Observation
            BLEstablishmentobject.UpdateEstablishment(BLEstablishmentobject)
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            messageKey = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets a project's service type and records who changed it and when. It returns the id from
    ''' UpdateProjectData, or 0 after logging an exception. The service type set here is what
    ''' GetChecklistId joins on, so it decides which checklist that project's ad hoc inspection
    ''' receives.
    ''' </summary>
    Public Function SaveInspectionData(ByVal data As ProjectDetails, ByVal userId As Integer, ByRef messageKey As String) As Long
        Dim objBLProjects As New BLProjects
        Try
            objBLProjects = objBLProjects.ProjectData(data.ProjectID)
            objBLProjects.dbPIServiceTypeID = data.PIServiceTypeID
            objBLProjects.dbModifierUserId = userId
            objBLProjects.dbModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            data.ProjectID = BLProjects.UpdateProjectData(objBLProjects, messageKey)
            Return data.ProjectID
        Catch ex As Exception
            messageKey = ex.Message
            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function

End Class
