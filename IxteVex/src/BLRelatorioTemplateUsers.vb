' Maps template-to-employee links between the data layer and serializable business objects.
' GetRelatorioTemplateUsers projects rows into BLRelatorioTemplateUsers.
' InsertRelatorioTemplateUsers turns a list back into data entities through MapToLinqEntity before
' a single insert call. DeleteRelatorioTemplateUsers forwards a template id. These are instance
' members, so callers need an object, and each call creates its own data-layer object.
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLRelatorioTemplateUsers

    Inherits BaseBusiness

    ''' <summary>
    ''' The backing field starts as Nothing and the getter reads .Value. Reading the property before
    ''' any assignment therefore throws InvalidOperationException, and this includes
    ''' DataContractSerializer serializing a fresh instance.
    ''' </summary>
    Private _dbEmployeeId_DormeVelEmployeeBasics As Nullable(Of Integer)

    <DataMember()>
    Public Property dbId() As Integer

    <DataMember()>
    Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate() As Integer

    <DataMember()>
    Public Property dbEmployeeId_DormeVelEmployeeBasics As Integer
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics.Value
        End Get
        Set(ByVal value As Integer)
            _dbEmployeeId_DormeVelEmployeeBasics = value
        End Set
    End Property

    Public Function GetRelatorioTemplateUsers(ByVal relatorioTemplateId As Integer) As List(Of BLRelatorioTemplateUsers)
        Dim templateUsers = (New Data.DLRelatorioTemplateUsers()).GetRelatorioTemplateUsers(relatorioTemplateId)
        Dim ChangetemplateUsers = (From a In templateUsers Select New BLRelatorioTemplateUsers With {.dbId = a.ID,
                                                                                                      .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate,
                                                                                                   .dbEmployeeId_DormeVelEmployeeBasics = a.EmployeeId_DormeVelEmployeeBasics}).ToList()

        Return ChangetemplateUsers.ToList()
    End Function

    Public Function InsertRelatorioTemplateUsers(ByVal templateUsers As List(Of BLRelatorioTemplateUsers)) As Integer
        Dim PI_tblRelatorioTemplateUsers As New List(Of Data.PI_tblRelatorioTemplateUser)
        ' Entities are built in input order and handed over together in one call. An empty list
        ' still reaches the data layer, and a Nothing list throws on Count.
        For index As Integer = 0 To templateUsers.Count - 1
            Dim PI_tblRelatorioTemplateUser As New Data.PI_tblRelatorioTemplateUser()
            MapToLinqEntity(templateUsers(index), PI_tblRelatorioTemplateUser)
            PI_tblRelatorioTemplateUsers.Add(PI_tblRelatorioTemplateUser)
        Next
        Dim dlTemplateUsers = New Data.DLRelatorioTemplateUsers()
        Return dlTemplateUsers.InsertRelatorioTemplateUsers(PI_tblRelatorioTemplateUsers)
    End Function
    Public Function DeleteRelatorioTemplateUsers(ByVal relatorioTemplateId As Long) As String
        Dim dlTemplateUsers = New Data.DLRelatorioTemplateUsers()
        Return dlTemplateUsers.DeleteRelatorioTemplateUsers(relatorioTemplateId)
    End Function
End Class
