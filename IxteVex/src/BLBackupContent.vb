' Turns PI_BackupContent rows into serializable BLBackupContent objects, which can be looked up by
' id or by backup type id. Each lookup gets all content from a new DLBackupContent and adds its
' filter to that IQueryable. GetData then applies the projection, and FirstOrDefault or ToList
' runs the query last.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Expressions


<DataContract()> _
        Public Class BLBackupContent
    Inherits BaseBusiness


#Region " Public Properties "

    <DataMember()> _
        Public Property dbID() As Long
    <DataMember()> _
        Public Property dbID_PI_BackupTypes() As Nullable(Of Long)
    <DataMember()> _
        Public Property dbParent_ID_PI_BackupTypes() As Nullable(Of Long)
    <DataMember()> _
        Public Property dbStoredProcedure() As String
    <DataMember()> _
        Public Property dbPrimaryKey() As String
    <DataMember()> _
        Public Property dbOutputName() As String
    ''' <summary>
    ''' Holds "True" or "False" as text, not a Boolean.
    ''' </summary>
    <DataMember()> _
        Public Property dbIsAsynchronous() As String


#End Region


    Private Function GetData(ByVal query As IQueryable(Of PI_BackupContent)) As IQueryable(Of BLBackupContent)

        ' IsAsynchronous passes through CBool and then CStr, so a stored value of 1 becomes
        ' "True".
        Return From a In query
               Select New BLBackupContent() With {
                       .dbID = a.ID,
                       .dbID_PI_BackupTypes = a.ID_PI_BackupTypes,
                       .dbParent_ID_PI_BackupTypes = a.Parent_ID_PI_BackupTypes,
                       .dbStoredProcedure = a.StoredProcedure,
                       .dbPrimaryKey = a.PrimaryKey,
                       .dbOutputName = a.OutputName,
                       .dbIsAsynchronous = CStr(CBool(a.IsAsynchronous))
                       }

    End Function


    Public Function GetBackupContentById(ByVal id As Long) As BLBackupContent
        Dim obj As New DLBackupContent()

        ' Returns Nothing when no row has this id.
        Return GetData(obj.GetAllBackupContent().Where(Function(x) x.ID = id)).FirstOrDefault()

    End Function

    Public Function GetAllBackupContentByBackupTypeId(ByVal backupTypeId As Long) As List(Of BLBackupContent)
        Dim obj As New DLBackupContent()

        ' Rows whose ID_PI_BackupTypes is null never match, and an empty list comes back when
        ' nothing matches.
        Return GetData(obj.GetAllBackupContent().Where(Function(x) x.ID_PI_BackupTypes = backupTypeId)).ToList

    End Function


End Class
