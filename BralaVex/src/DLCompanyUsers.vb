''' <summary>
''' Provides LINQ to SQL data access, through the BrareVio context, for company branch users,
''' company users, employee sections, company info keyed by client address, and integration records.
''' Save methods open their own BrareVio in a Using block, while reads and deletes go through the
''' shared BaseData.DataContext. Inserts stamp a creation date from BaseData.GetCurrentDateTime.
''' Updates either attach the incoming object against a row loaded elsewhere or copy fields onto a
''' loaded row. Several saves keep one row per employee by deleting that employee's existing row
''' before inserting. Returned IDs are read from the entity after SubmitChanges.
''' </summary>
Public Class DLCompanyBranchUsers
    Inherits BaseData

#Region "Public"
    Public Shared Function SaveOrUpdateCompanyBranchUser(companyBranchUser As CompanyBranchUser) As Long
        Using context As New BrareVio
        context.Connection.Open()

        ' An ID of 0 marks a new record. Any existing row for the same employee is deleted and
        ' submitted on its own before the insert is queued, so at most one branch user row per
        ' employee results from this path.
        If companyBranchUser.ID = 0 Then
            companyBranchUser.CreationDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            Dim oldCompanyUser = (From a In context.CompanyBranchUsers
                                 Where a.EmployeeId_DormeVelEmployeeBasics = companyBranchUser.EmployeeId_DormeVelEmployeeBasics
                                 Select a).FirstOrDefault
            If oldCompanyUser IsNot Nothing Then
                context.CompanyBranchUsers.DeleteOnSubmit(oldCompanyUser)
                context.SubmitChanges()
            End If
            context.CompanyBranchUsers.InsertOnSubmit(companyBranchUser)
        Else
            ' The original row is read through the shared DataContext, not the local context, and
            ' is passed to Attach as the original values for change detection. If no row has this
            ' ID, clientData is Nothing and the next line throws a NullReferenceException.
            Dim clientDatas As IQueryable(Of CompanyBranchUser) = GetData()
            Dim clientData As CompanyBranchUser = (From currentData In clientDatas
                                                   Where currentData.ID = companyBranchUser.ID).FirstOrDefault
            ' Keeps the stored creation date, so a caller cannot overwrite it on update.
            companyBranchUser.CreationDate = clientData.CreationDate
            context.CompanyBranchUsers.Attach(companyBranchUser, clientData)
        End If

        context.SubmitChanges()
        End Using

        Return companyBranchUser.ID
    End Function

    ''' <summary>
    ''' Returns a deferred query ordered by ID on the shared context; nothing runs until it is
    ''' enumerated.
    ''' </summary>
    Private Shared Function GetData() As IQueryable(Of CompanyBranchUser)
        Return (From a In DataContext.CompanyBranchUsers
                        Select a Order By a.ID)
    End Function

    ''' <summary>
    ''' Returns False when no row has the ID and True after the delete is submitted; any exception
    ''' is rethrown.
    ''' </summary>
    Public Shared Function DeleteCompanyBranchUser(companyBranchUserId As Integer) As Boolean
        Try
            Dim context As BrareVio = BaseData.DataContext
            Dim client = (From a In context.CompanyBranchUsers
                          Where a.ID = companyBranchUserId
                          Select a).FirstOrDefault()
            If client Is Nothing Then
                Return False
            End If
            context.CompanyBranchUsers.DeleteOnSubmit(client)
            context.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A row matches only when both the employee and the client address match. FirstOrDefault over
    ''' an integer projection yields 0 when nothing matches, so 0 means not found.
    ''' </summary>
    Public Shared Function GetId(companyBranchUser As CompanyBranchUser) As Integer
        Try
            Dim id = (From a In DataContext.CompanyBranchUsers
                         Where a.EmployeeId_DormeVelEmployeeBasics = companyBranchUser.EmployeeId_DormeVelEmployeeBasics And _
                         a.ClientAddressId_DormeVelClientAddress = companyBranchUser.ClientAddressId_DormeVelClientAddress
                         Select userId = a.ID).FirstOrDefault()
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class

Public Class DLCompanyUsers
    Inherits BaseData

#Region "Public"
    ''' <summary>
    ''' This is an upsert keyed by employee, not by ID. For example, saving a user whose employee
    ''' already has row 12 updates row 12 rather than adding a second row.
    ''' </summary>
    Public Shared Function SaveOrUpdateCompanyUser(companyUser As CompanyUser) As Long
        Using context As New BrareVio
        context.Connection.Open()

        Dim clientDatas As IQueryable(Of CompanyUser) = context.CompanyUsers
        Dim clientData As CompanyUser = (From currentData In clientDatas
                                         Where currentData.EmployeeId_DormeVelEmployeeBasics = companyUser.EmployeeId_DormeVelEmployeeBasics).FirstOrDefault

        If clientData Is Nothing Then
            companyUser.CreationDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            context.CompanyUsers.InsertOnSubmit(companyUser)
        Else
            ' Copies the existing key onto the incoming object so the method returns it. Only the
            ' client field is written to the tracked row, so other values on companyUser are
            ' ignored on this path.
            companyUser.ID = clientData.ID
            clientData.ClientID_DormeVelClientBasic = companyUser.ClientID_DormeVelClientBasic

        End If

        context.SubmitChanges()
        End Using

        Return companyUser.ID
    End Function

    Private Shared Function GetData() As IQueryable(Of CompanyUser)
        Return (From a In DataContext.CompanyUsers
                        Select a Order By a.ID)
    End Function

    ''' <summary>
    ''' Returns the deleted row's ID, or 0 when no row has that ID.
    ''' </summary>
    Public Shared Function DeleteCompanyUser(CompanyUserId As Long) As Long
        Try
            Dim context As BrareVio = BaseData.DataContext
            Dim client = (From a In context.CompanyUsers
                          Where a.ID = CompanyUserId
                          Select a).FirstOrDefault()
            If client Is Nothing Then
                Return 0
            End If
            context.CompanyUsers.DeleteOnSubmit(client)
            context.SubmitChanges()
            Return client.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class

Public Class DLEmployeeSection
    Inherits BaseData

#Region "Public"


    ''' <summary>
    ''' Only new records are written. When ID is nonzero, nothing is saved and the given ID is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function SaveOrUpdateSectionWorkshop(sectionWorkshop As PI_MivoMex_EmployeeSection) As Long


        Using context As New BrareVio
        context.Connection.Open()
        If sectionWorkshop.ID = 0 Then
            ' Removes the employee's previous section row first, so each employee ends up with a
            ' single section row.
            Dim oldClientCollaborator = (From a In context.PI_MivoMex_EmployeeSections
                                     Where a.EmployeeId_DormeVelEmployeeBasics = sectionWorkshop.EmployeeId_DormeVelEmployeeBasics
                                     Select a).FirstOrDefault
            If oldClientCollaborator IsNot Nothing Then
                context.PI_MivoMex_EmployeeSections.DeleteOnSubmit(oldClientCollaborator)
                context.SubmitChanges()
            End If
            context.PI_MivoMex_EmployeeSections.InsertOnSubmit(sectionWorkshop)
            context.SubmitChanges()

        End If
        End Using

        Return sectionWorkshop.ID
    End Function


#End Region


End Class

Public Class DLICarCompanyInfo
    Inherits BaseData


#Region "Public"

    ''' <summary>
    ''' Returns a deferred query on the shared context filtered by client address.
    ''' </summary>
    Public Function GetData(companyAddressId As Integer) As IQueryable(Of PI_MivoMex_CompanyInfo)
        Return (From a In DataContext.PI_MivoMex_CompanyInfos
               Where a.ClientAddressId_DormeVelClientAddress = companyAddressId
               Select a)
    End Function
    ''' <summary>
    ''' Returns the first row for the client address, or Nothing when none exists.
    ''' </summary>
    Public Function GetDataByClientAddress(companyAddressId As Integer) As PI_MivoMex_CompanyInfo
        Return (From a In DataContext.PI_MivoMex_CompanyInfos
                Where a.ClientAddressId_DormeVelClientAddress = companyAddressId
                Select a).FirstOrDefault
    End Function
    Public Function InsertData(objData As PI_MivoMex_CompanyInfo) As Long
        Using context As New BrareVio
            context.PI_MivoMex_CompanyInfos.InsertOnSubmit(objData)
            context.SubmitChanges()
        End Using
        Return objData.ID
    End Function
    ''' <summary>
    ''' The target row is found by client address, not by ID. If no row matches, clientData is
    ''' Nothing and the first assignment throws. CreationDate and other unlisted fields keep their
    ''' stored values.
    ''' </summary>
    Public Function UpdateData(objData As PI_MivoMex_CompanyInfo) As Long
        Using context As New BrareVio
            Dim clientData As PI_MivoMex_CompanyInfo = (From a In context.PI_MivoMex_CompanyInfos
                                                     Where a.ClientAddressId_DormeVelClientAddress = objData.ClientAddressId_DormeVelClientAddress
                                                     Select a).FirstOrDefault
            clientData.ClientAddressId_DormeVelClientAddress = objData.ClientAddressId_DormeVelClientAddress
            clientData.CompanyId = objData.CompanyId
            clientData.Company_Description = objData.Company_Description
            clientData.WorkshopId = objData.WorkshopId
            clientData.Workshop_Description = objData.Workshop_Description
            clientData.ModifiedDate = objData.ModifiedDate
            clientData.ModifiedUserId = objData.ModifiedUserId

            context.SubmitChanges()
        End Using
        ' Returns the ID carried by the caller's object, not one read back from the loaded row.
        Return objData.ID
    End Function
    ''' <summary>
    ''' The parameter is matched against the client address column. The method returns the deleted
    ''' row's ID, or 0 when no row is found.
    ''' </summary>
    Public Function DeleteData(clientId As Integer) As Long
        Try
            Dim context As BrareVio = BaseData.DataContext
            Dim client = (From a In context.PI_MivoMex_CompanyInfos
                          Where a.ClientAddressId_DormeVelClientAddress = clientId
                          Select a).FirstOrDefault()

            If client IsNot Nothing Then
                context.PI_MivoMex_CompanyInfos.DeleteOnSubmit(client)
                context.SubmitChanges()

                Return client.ID
            Else
                Return 0
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class

Public Class DLICarIntegration
    Inherits BaseData

#Region "Public"
    ''' <summary>
    ''' Orders by CreatedDate, so rows come back oldest first.
    ''' </summary>
    Public Function GetData() As IQueryable(Of PI_MivoMexIntegration)
        Return (From a In DataContext.PI_MivoMexIntegrations
               Select a Order By a.CreatedDate)
    End Function
    ''' <summary>
    ''' Follows the same pattern as the branch user save: ID 0 inserts with a fresh CreatedDate. Any
    ''' other ID loads the original row through the shared context's GetData, keeps its CreatedDate
    ''' and attaches the new values against it. A missing row makes Data Nothing and fails at the
    ''' CreatedDate copy.
    ''' </summary>
    Public Function SaveOrUpdate(pData As PI_MivoMexIntegration) As Long
        Using context As New BrareVio
        context.Connection.Open()

        If pData.ID = 0 Then
            pData.CreatedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            context.PI_MivoMexIntegrations.InsertOnSubmit(pData)
        Else
            Dim Datas As IQueryable(Of PI_MivoMexIntegration) = GetData()
            Dim Data As PI_MivoMexIntegration = (From currentData In Datas
                                               Where currentData.ID = pData.ID).FirstOrDefault

            pData.CreatedDate = Data.CreatedDate
            context.PI_MivoMexIntegrations.Attach(pData, Data)
        End If
        context.SubmitChanges()
        End Using
        Return pData.ID
    End Function
#End Region


End Class
