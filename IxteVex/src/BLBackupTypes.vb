' Turns backup type rows from the data layer into business objects holding id, description and
' active flag. Each public lookup creates its own data-layer object, filters the query, then
' projects it through GetData.
Imports System.Linq
Imports System.Web
Imports System.Web.Security
Imports System.Runtime.Serialization
<DataContract()> _
Public Class BLBackupTypes
    Inherits BaseBusiness

#Region "Properties"
    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbDescription As String
    ''' <summary>
    ''' Not marked as a data member, so serialization carries only the id and description.
    ''' </summary>
    Public Property dbIsActive As System.Nullable(Of Boolean)


#End Region

    Private Function GetData(ByVal query As IQueryable(Of Data.PI_BackupType)) As IQueryable(Of BLBackupTypes)
        Return query.Select(Function(a) New BLBackupTypes With {.dbID = a.ID, .dbDescription = a.Description, .dbIsActive = a.IsActive})
    End Function

    Public Function GetBackupTypesById(ByVal id As Long) As BLBackupTypes
        Dim dalObject As New Data.DLBackupTypes
        ' Yields Nothing when no row matches, and inactive types are still returned.
        Return GetData(dalObject.GetAllBackupTypes().Where(Function(x) x.ID = id)).FirstOrDefault()
    End Function

    Public Function GetAllBackupTypes() As List(Of BLBackupTypes)
        Dim dalObject As New Data.DLBackupTypes
        Return GetData(dalObject.GetAllBackupTypes().Where(Function(x) x.IsActive = True)).ToList()
    End Function

End Class
