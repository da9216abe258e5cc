Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' A contact person (table PI_Contact). dbType and dbParentID say whose contact it is:
''' "P" a project, "PO" a project object, "E" an establishment (object), "EN" or "C" an entity.
''' </summary>
Public Class BLContacts
    Inherits BaseBusiness

#Region "Public Properties"

    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbContactName As String
    <DataMember()> Public Property dbRole As String
    <DataMember()> Public Property dbDepartment As String
    <DataMember()> Public Property dbTelephone As String
    <DataMember()> Public Property dbMobile As String
    <DataMember()> Public Property dbFax As String
    <DataMember()> Public Property dbEMail As String
    <DataMember()> Public Property dbObservations As String
    <DataMember()> Public Property dbParentID As Long
    <DataMember()> Public Property dbType As String
    <DataMember()> Public Property dbCompany As String
    <DataMember()> Public Property dbSendReports As Nullable(Of Boolean)
    <DataMember()> Public Property dbIsMainContact As Nullable(Of Boolean)
    <DataMember()> Public Property dbSendReportTo As String
    <DataMember()> Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Nullable(Of Integer)
    <DataMember()> Public Property dbServiceTypeId_DormeVelMastserviceType As Nullable(Of Integer)
    <DataMember()> Public Property dbSyncedContact As Nullable(Of Boolean)
    <DataMember()> Public Property dbCreatedUserId As Nullable(Of Integer)
    <DataMember()> Public Property dbCreationDate As Nullable(Of Date)
    <DataMember()> Public Property dbModifiedUserId As Nullable(Of Integer)
    <DataMember()> Public Property dbModifiedDate As Nullable(Of Date)

#End Region

#Region "Functions"

    Private Shared Function GetData(ByVal pQuery As IQueryable(Of PI_Contact)) As IQueryable(Of BLContacts)
        Return From a In pQuery
               Select New BLContacts With {.dbID = a.ID, .dbContactName = a.ContactName, .dbRole = a.Role,
                                           .dbDepartment = a.Department, .dbTelephone = a.Telephone, .dbMobile = a.Mobile,
                                           .dbFax = a.Fax, .dbEMail = a.EMail, .dbObservations = a.Observations,
                                           .dbParentID = a.ParentID, .dbType = a.Type, .dbCompany = a.Company,
                                           .dbSendReports = a.SendReports, .dbIsMainContact = a.IsMainContact,
                                           .dbSendReportTo = a.SendReportTo,
                                           .dbPIServiceTypeId_PI_TblMasterServiceType = a.PIServiceTypeId_PI_TblMasterServiceType,
                                           .dbServiceTypeId_DormeVelMastserviceType = a.ServiceTypeId_DormeVelMastserviceType,
                                           .dbSyncedContact = a.SyncedContact, .dbCreatedUserId = a.CreatedUserId,
                                           .dbCreationDate = a.CreationDate, .dbModifiedUserId = a.ModifiedUserId,
                                           .dbModifiedDate = a.ModifiedDate}
    End Function

    ''' <summary>
    ''' The contacts of one parent and type, by name. A contact ID of 0 returns all of them.
    ''' </summary>
    Public Function GetContacts(ByVal p_intParentId As Long, ByVal p_strType As String, ByVal p_intContactId As Long) As List(Of BLContacts)
        Return GetData(DLContacts.GetContact(p_intParentId, p_strType, p_intContactId)).ToList()
    End Function

    ''' <summary>
    ''' The contact of an inspection: that of the project object, else the project, else the
    ''' object (establishment), else the entity; ids of 0 are skipped. Within one parent the main
    ''' contact comes first. With no contact an empty BLContacts (dbID 0, no name) is returned.
    ''' </summary>
    Public Function GetContactForInspection(ByVal projectId As Long, ByVal objectId As Long, ByVal entityId As Long, ByVal projectObjectId As Long) As BLContacts
        Dim parents As New List(Of KeyValuePair(Of Long, String()))
        parents.Add(New KeyValuePair(Of Long, String())(projectObjectId, {"PO"}))
        parents.Add(New KeyValuePair(Of Long, String())(projectId, {"P"}))
        parents.Add(New KeyValuePair(Of Long, String())(objectId, {"E"}))
        parents.Add(New KeyValuePair(Of Long, String())(entityId, {"EN", "C"}))

        For Each parent In parents
            If parent.Key > 0 Then
                For Each contactType As String In parent.Value
                    Dim contact As BLContacts = GetContacts(parent.Key, contactType, 0).OrderByDescending(Function(a) a.dbIsMainContact.GetValueOrDefault()).FirstOrDefault()
                    If contact IsNot Nothing Then
                        Return contact
                    End If
                Next
            End If
        Next
        Return New BLContacts()
    End Function

    Public Function InsertContact(ByVal pEntityContactDetails As BLContacts) As Long
        Dim contact As New PI_Contact
        pEntityContactDetails.dbCreationDate = GetCurrentDateTime()
        MapToLinqEntity(pEntityContactDetails, contact)
        Return DLContacts.InsertContact(contact)
    End Function

    ''' <summary>
    ''' The stored creation user and date are kept (DLContacts.UpdateContact).
    ''' </summary>
    Public Function UpdateContact(ByVal pEntityContactDetails As BLContacts) As Long
        Dim contact As New PI_Contact
        pEntityContactDetails.dbModifiedDate = GetCurrentDateTime()
        MapToLinqEntity(pEntityContactDetails, contact)
        Return DLContacts.UpdateContact(contact)
    End Function

    Public Function DeletePIContact(ByVal pContactId As Long) As Long
        Return DLContacts.DeleteContact(pContactId)
    End Function

    ''' <summary>
    ''' Clears the main-contact flag on every contact of the parent, before another is made main.
    ''' </summary>
    Public Sub updateIsMainContactinfoToFalse(ByVal pType As String, ByVal pParentId As Long)
        Using db As New BrareVio
            For Each contact As PI_Contact In db.PI_Contacts.Where(Function(a) a.Type = pType AndAlso a.ParentID = pParentId AndAlso a.IsMainContact = True)
                contact.IsMainContact = False
            Next
            db.SubmitChanges()
        End Using
    End Sub

#End Region

End Class
