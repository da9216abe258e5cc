' Looks up establishment records from the data layer and turns them into business objects. It also
' deletes an establishment along with its contacts, and filters establishments by text and entity
' down to those linked to a project. Each lookup builds a query over DLEstablishment.GetData() and
' passes it through GetData, which yields the BLEstablishment results. Contacts are removed only
' after the data layer reports a positive delete result.
Imports BralaVex
Imports PI.Utilities
Imports ConnectionHub = PI.Connector.ConnectionHub
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports System.Data
Imports System.Transactions
Imports System.ServiceModel.Web
Imports sl = WELMERIA.Logging

Partial Public Class BLEstablishment
    Inherits BaseBusiness

#Region "Read Operations"

    Public Function GetEstablishmentByCUIId(cuiId As String) As List(Of BLEstablishment)
        ' Both sides are lowercased and trimmed, so " ab1 " matches "AB1". Any number of rows can
        ' match, so the result is a list.
        Return GetData(DLEstablishment.GetData().Where(Function(a) a.CUIId.ToLower().Trim() = cuiId.ToLower().Trim())).ToList()
    End Function

    Public Function GetEstablishmentByCode(code As String) As BLEstablishment
        ' The code is matched against the NIF column, ignoring case and surrounding spaces. The
        ' result is Nothing when no row matches and the first row when several do.
        Return GetData(DLEstablishment.GetData().Where(Function(a) a.NIF.ToLower().Trim() = code.ToLower().Trim())).FirstOrDefault()
    End Function

    Public Function GetAllEstablishment() As List(Of BLEstablishment)
        Return GetData(DLEstablishment.GetData()).ToList()
    End Function
    Public Function GetAllEstablishmentProjects(ByVal pProjectId As Int64) As List(Of BLEstablishment)
        ' Narrowing to the project is left to the data layer call.
        Return GetData(DLEstablishment.GetEstablishmentProjects(pProjectId)).ToList()
    End Function
    ''' <summary>
    ''' The establishment with this ID, as a list of at most one (the same as GetPIEstablishmentbyId).
    ''' </summary>
    Public Function GetEstablishment(ByVal pEstablishmentId As Long) As List(Of BLEstablishment)
        Return GetPIEstablishmentbyId(pEstablishmentId)
    End Function
    Public Function GetPIEstablishmentbyId(ByVal pEstablishment As Long) As List(Of BLEstablishment)
        ' The Select is an identity projection that types the query as PI_Establishment for
        ' GetData. The list is empty when no row has this ID.
        Return GetData(DLEstablishment.GetData().Where(Function(a) a.ID = pEstablishment).[Select](Of BralaVex.PI_Establishment)(Function(a) a)).ToList()
    End Function
    ''' <summary>
    ''' Delete Establishment Details
    ''' </summary>
    ''' <param name="pEstablishmentId"></param>
    ''' <returns>long</returns>
    Public Function DeleteEstablishment(pEstablishmentId As Int64) As Int64
        Dim returnId As Int64
        Try
            ' The data layer deletion runs first, and its return value decides whether contact
            ' cleanup runs.
            returnId = DLEstablishment.DeleteEstablishment(pEstablishmentId)
            ' A zero or negative result skips the contact deletion, leaving contacts untouched.
            If returnId > 0 Then
                Dim lstContacts As New List(Of BLContacts)
                Dim blContacts As New BLContacts
                ' Contacts are fetched with the establishment id and the arguments "E" and 0. Each
                ' one is then deleted by its dbID. An exception here reaches the Catch after the
                ' establishment row has already been deleted.
                lstContacts = blContacts.GetContacts(pEstablishmentId, "E", 0)
                For Each contactItem As BLContacts In lstContacts
                    blContacts.DeletePIContact(contactItem.dbID)
                Next
            End If

            Return returnId
        Catch ex As Exception
            ' Errors whose message contains "Dependency" become the dependency message; any other
            ' exception is rethrown as it is.
            If ex.Message.Contains("Dependency") Then
                Throw ExceptionContainer.PIException(GetDBString("Msg_DependencyRecords", "Dependency records found.. Unable to delete"), "DeleteEstablishment")
            End If
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get filtered establishment list based on searchText and criterias
    ''' </summary>
    ''' <param name="NameofEstablishment">true, search based on NameofEstablishment</param>
    ''' <param name="Addresses">true, search based on Addresses</param>
    ''' <param name="PostalCode">true, search based on PostalCode</param>
    ''' <param name="EntityId">EntityId, search based on Entity</param>
    ''' <returns>List of BLEstablishment</returns>
    Public Function FilteredEstablishment(ByVal ProjectId As Integer, ByVal NameofEstablishment As Boolean, ByVal Addresses As Boolean,
                                                     ByVal PostalCode As Boolean, ByVal EntityId As Integer, ByVal Searchtext As String) As List(Of BLEstablishment)

        Dim lstPIEstablishment = DLEstablishment.GetData()
        Dim lstEstablishment As New List(Of BLEstablishment)
        Dim lstProjectObjects As New List(Of BLProjectObjects)
        Dim PIEstablishments As List(Of Integer) = Nothing

        ' An EntityId of zero or less applies no entity filter.
        If EntityId > 0 Then
            lstPIEstablishment = lstPIEstablishment.Where(Function(a) a.ID_PI_Entity = CType(EntityId, Long))
        End If

        ' Empty search text skips every text filter, whatever the flags are.
        If Not Searchtext = String.Empty Then
            ' The text is wrapped in % wildcards so SqlMethods.Like matches it anywhere in the
            ' column; "abc" becomes "%abc%".
            Searchtext = "%" & Searchtext & "%"
            ' The Where calls chain as AND, so with several flags set a row must match the text in
            ' every chosen column.
            If NameofEstablishment Then
                lstPIEstablishment = lstPIEstablishment.Where(Function(a) SqlMethods.Like(a.NameofEstablishment, Searchtext))
            End If

            If Addresses Then
                lstPIEstablishment = lstPIEstablishment.Where(Function(a) SqlMethods.Like(a.Addresses, Searchtext))
            End If

            If PostalCode Then
                lstPIEstablishment = lstPIEstablishment.Where(Function(a) SqlMethods.Like(a.PostalCode, Searchtext))
            End If

        End If

        ' Nothing is filtered by project yet; the project filter is applied to this in-memory list
        ' below.
        lstEstablishment = GetData(lstPIEstablishment).ToList()

        Dim DLProjectObject = DLProjectObjects.GetProjectObjectForProjectId(ProjectId)
        lstProjectObjects = DLProjectObject.Select(Function(a) New BLProjectObjects With
        {
            .dbObjectName = a.ObjectName,
            .dbProjectObjectId = a.ProjectObjectId,
            .dbProjectId = a.ProjectId,
            .dbGoObjectType = a.GoObjectType,
            .dbParentId = a.ParentId,
           .dbEstablishmentId = a.EstablishmentID
           }).ToList()

        ' Each project object contributes its establishment id, converted with CInt for comparison
        ' with dbID.
        PIEstablishments = lstProjectObjects.Select(Function(a) CInt(a.dbEstablishmentId)).ToList()

        ' Only establishments linked to one of the project's objects survive, so a project without
        ' objects always yields an empty list.
        lstEstablishment = lstEstablishment.Where(Function(a) PIEstablishments.Contains(a.dbID)).ToList()
        Return lstEstablishment

    End Function

#End Region
End Class
