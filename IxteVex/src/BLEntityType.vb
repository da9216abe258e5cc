' Serves as the business layer for entity types, turning PI_EntityType rows from DLEntityType into
' serializable BLEntityType objects and mapping edits back into PI_EntityType records. Insert and
' update first run the description duplication check, then report the outcome through the ByRef
' messageKey and fieldKey strings. Paging pulls the rows, filters them by description, then sorts
' and slices the list in memory. A one-character entity type code is turned into display text by
' GetEntityTypeDescription, which only the by-ID lookup and the paging path fill in.
Imports BralaVex
Imports WELMERIA.Utilities

''' <summary>
''' Only the eight properties carry DataMember, so serialization goes through them and not through
''' the private fields below.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLEntityType
    Inherits BaseBusiness

    ''' <summary>
    ''' Every projection fills this with CInt(a.ID), which throws OverflowException for a stored ID
    ''' outside the Int32 range.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID As Int32
        Get
            Return _dbID
        End Get
        Set(value As Int32)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' This one-character code is what GetEntityTypeDescription and GetByEntityTypes match on,
    ''' case-sensitively.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbEntityType As Char
        Get
            Return _dbEntityType
        End Get
        Set(value As Char)
            _dbEntityType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatedUserId As Int32
        Get
            Return _dbCreatedUserId
        End Get
        Set(value As Int32)
            _dbCreatedUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatedDate As Date
        Get
            Return _dbCreatedDate
        End Get
        Set(value As Date)
            _dbCreatedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Both modifier properties are nullable, so they can hold Nothing when the source row has no
    ''' modifier.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedUserId As System.Nullable(Of Int32)
        Get
            Return _dbModifiedUserId
        End Get
        Set(value As System.Nullable(Of Int32))
            _dbModifiedUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedDate As System.Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(value As System.Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' This is not copied from a stored column; only GetEntityTypes and GetReadOnlyData compute it,
    ''' and every other reader leaves it Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbEntityTypeDescription As String
        Get
            Return _dbEntityTypeDescription
        End Get
        Set(value As String)
            _dbEntityTypeDescription = value
        End Set
    End Property

    ''' <summary>
    ''' _dbID is Int64 behind an Int32 property, so writes widen and reads narrow, and a value set
    ''' through the property always fits.
    ''' </summary>
    Private _dbID As Int64
    Private _dbDescription As String
    Private _dbEntityType As Char
    Private _dbCreatedUserId As Int32
    Private _dbCreatedDate As Date
    Private _dbModifiedUserId As System.Nullable(Of Int32)
    Private _dbModifiedDate As System.Nullable(Of Date)
    Private _dbEntityTypeDescription As String

    ''' <summary>
    ''' This projection leaves dbEntityTypeDescription unset.
    ''' </summary>
    Public Shared Function GetAllEntityTypes() As List(Of BLEntityType)
        Return (From a In DLEntityType.GetAllEntityTypes() Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    Public Shared Function GetEntityTypesInfo() As List(Of BLEntityType)
        Dim lstEntityType As List(Of BLEntityType)
        Try

            ' Distinct runs on the projected BLEntityType objects, so it relies on whatever
            ' equality those objects have.
            lstEntityType = (From a In DLEntityType.GetEntityTypesInfo() Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).Distinct.ToList()

        Catch ex As Exception
            ' The exception is logged and then raised again, so this method only returns when the
            ' query succeeded.
            Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return lstEntityType
    End Function

    Public Shared Function GetByEntityTypes(ByVal pEntityType As Char) As List(Of BLEntityType)
        Dim lstEntityType As List(Of BLEntityType)
        Try
            lstEntityType = (From a In DLEntityType.GetEntityTypesInfo() Where a.EntityType = pEntityType Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).Distinct.ToList()
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return lstEntityType
    End Function

    ''' <summary>
    ''' Whatever string the data layer returns is passed on unchanged.
    ''' </summary>
    Public Shared Function DeletesEntityTypes(ByVal pEntityTypeId As Long) As String
        Return DLEntityType.DeletesEntityTypes(pEntityTypeId)
    End Function
    Public Shared Function InsertEntityTypes(ByVal pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As Long
        Dim newEntityType As PI_EntityType = New PI_EntityType()
        ' The Integer result is compared with False, which converts to 0. A result of 0 goes on to
        ' "Added", and any other value, such as 1, takes the Duplication branch. Only that branch
        ' sets fieldKey.
        If CheckDuplicationForEntityTypeDescription(pEntityType.dbDescription, pEntityType.dbID) = False Then
            messageKey = "Added"
        Else
            fieldKey = "Description"
            messageKey = "Duplication"
            ' On a duplicate nothing is written, and the caller's own dbID comes back.
            Return pEntityType.dbID
        End If
        newEntityType.ID = pEntityType.dbID
        newEntityType.Description = pEntityType.dbDescription
        newEntityType.EntityType = pEntityType.dbEntityType
        newEntityType.CreatorUserId = pEntityType.dbCreatedUserId
        newEntityType.CreationDate = pEntityType.dbCreatedDate
        newEntityType.ModifierUserId = pEntityType.dbModifiedUserId
        newEntityType.ModifiedDate = pEntityType.dbModifiedDate
        Return DLEntityType.InsertEntityTypes(newEntityType)
    End Function

    Public Shared Function UpdateEntityTypes(ByVal pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As Long
        Dim entityTypeRecord As PI_EntityType = New PI_EntityType()
        ' This uses the same duplication test as InsertEntityTypes, with "Updated" as the success
        ' key.
        If CheckDuplicationForEntityTypeDescription(pEntityType.dbDescription, pEntityType.dbID) = False Then
            messageKey = "Updated"
        Else
            fieldKey = "Description"
            messageKey = "Duplication"
            Return pEntityType.dbID
        End If
        Dim existingEntityType As BLEntityType = New BLEntityType()
        ' If no record has this ID (deleted meanwhile), nothing is updated and 0 is returned.
        existingEntityType = GetEntityTypes(pEntityType.dbID).FirstOrDefault()
        ' messageKey is already "Updated" at this point, so callers must check the return value to
        ' tell this case apart.
        If existingEntityType Is Nothing Then Return 0
        entityTypeRecord.ID = pEntityType.dbID
        entityTypeRecord.Description = pEntityType.dbDescription
        entityTypeRecord.EntityType = pEntityType.dbEntityType
        ' Creator and creation date come from the stored row, so whatever the caller put in those
        ' properties is ignored. Only the modifier fields come from pEntityType.
        entityTypeRecord.CreatorUserId = existingEntityType.dbCreatedUserId
        entityTypeRecord.CreationDate = existingEntityType.dbCreatedDate
        entityTypeRecord.ModifierUserId = pEntityType.dbModifiedUserId
        entityTypeRecord.ModifiedDate = pEntityType.dbModifiedDate
        Return DLEntityType.UpdateEntityTypes(entityTypeRecord)
    End Function

    Public Shared Function GetEntityTypes(ByVal pEntityTypeId As Long) As List(Of BLEntityType)
        ' Unlike GetAllEntityTypes, this projection also fills dbEntityTypeDescription.
        Return (From a In DLEntityType.GetEntityTypes(pEntityTypeId) Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbEntityTypeDescription = GetEntityTypeDescription(a.EntityType), .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    Public Shared Function FilterEntityType(ByVal description As String) As List(Of BLEntityType)
        Return (From a In DLEntityType.FilterEntityType(description) Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    Public Shared Function CheckDuplicationForEntityTypeDescription(ByVal Description As String, ByVal ID As Integer) As Integer
        Return DLEntityType.CheckDuplicationForEntityTypeDescription(Description, ID)
    End Function

    ''' <summary>
    ''' This follows the same pass-through pattern, keyed on the code character instead of the
    ''' description.
    ''' </summary>
    Public Shared Function CheckDuplicationForEntityType(ByVal EntityType As Char, ByVal ID As Integer) As Integer
        Return DLEntityType.CheckDuplicationForEntityType(EntityType, ID)
    End Function

    Public Shared Function GetPagingEntityTypes(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal Description As String, ByVal Sorting As String) As List(Of BLEntityType)
        recordCount = DLEntityType.GetAllEntityTypes().Count()
        Dim lstEntityTypes As List(Of BLEntityType)

        Dim filterQuery = DLEntityType.GetAllEntityTypes()


        ' In VB, Nothing compares equal to "", so both skip the filter. The column is lowercased
        ' but the search term is used as given.
        If Description <> "" Then
            filterQuery = filterQuery.Where(Function(a) a.Description.ToLower().Contains(Description)).Select(Function(a) a)
            lstEntityTypes = GetReadOnlyData(filterQuery).ToList()
        Else
            lstEntityTypes = GetReadOnlyData(filterQuery).ToList()
        End If

        ' recordCount ends as the filtered total before paging, which a pager needs in order to
        ' count its pages.
        recordCount = lstEntityTypes.Count
        ' Sorting happens before paging, so the Select Case below orders the whole result.


        Select Case Sorting
            Case "dbDescription DESC"
                lstEntityTypes = lstEntityTypes.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                lstEntityTypes = lstEntityTypes.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbEntityType DESC"
                lstEntityTypes = lstEntityTypes.Select(Function(a) a).OrderByDescending(Function(a) a.dbEntityType).ToList()
            Case "dbEntityType ASC"
                lstEntityTypes = lstEntityTypes.Select(Function(a) a).OrderBy(Function(a) a.dbEntityType).ToList()
            ' Any other value, including Nothing or a different case such as "dbdescription asc",
            ' falls back to ascending description.
            Case Else
                lstEntityTypes = lstEntityTypes.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select
        ' pageIndex is used as a row offset, not a page number. With pageIndex 20 and pageSize 10,
        ' rows 20 to 29 of the sorted list come back.
        lstEntityTypes = lstEntityTypes.Skip(pageIndex).Take(pageSize).ToList()
        Return lstEntityTypes
    End Function

    ''' <summary>
    ''' The query is deferred, so nothing runs until the caller's ToList.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqEntityTypes As IQueryable(Of PI_EntityType)) As IQueryable(Of BLEntityType)
        ' LINQ to SQL runs GetEntityTypeDescription on the client during the final projection,
        ' because it cannot translate the call to SQL.
        Return (From a In iqEntityTypes Select New BLEntityType With {.dbID = CInt(a.ID), .dbDescription = a.Description, .dbEntityType = a.EntityType, .dbEntityTypeDescription = GetEntityTypeDescription(a.EntityType), .dbCreatedUserId = a.CreatorUserId, .dbCreatedDate = a.CreationDate, .dbModifiedUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate})
    End Function

    Private Shared Function GetEntityType(ByVal EntityType As Char) As String
        Dim entityTypeDescription As String = String.Empty
        Select Case EntityType
            Case "C"c
                entityTypeDescription = "Client"
            Case "D"c
                entityTypeDescription = "Distributor"
            Case "I"c
                entityTypeDescription = "Inspection Company"
        End Select
        Return entityTypeDescription
    End Function
    ''' <summary>
    ''' Six codes are matched case-sensitively, and each one passes a label key plus a second string
    ''' to GetDBString. For example, 'P' uses "lblProjectDesigner". An unmatched code, lowercase
    ''' included, returns String.Empty.
    ''' </summary>
    Public Shared Function GetEntityTypeDescription(ByVal EntityType As Char) As String
        Dim entityTypeDescription As String = String.Empty
        Select Case EntityType
            Case "C"c
                entityTypeDescription = GetDBString("lblClient", "Cliente")
            Case "D"c
                entityTypeDescription = GetDBString("lblDistributor", "Distribuidora")
            Case "I"c
                entityTypeDescription = GetDBString("lblInspector", "Inspector")
            Case "P"c
                entityTypeDescription = GetDBString("lblProjectDesigner", "Projectista")
            Case "R"c
                entityTypeDescription = GetDBString("lblInstaller", "Instaladora")
            Case "O"c
                entityTypeDescription = GetDBString("lblOwner", "Comercializadora")
        End Select
        Return entityTypeDescription
    End Function
End Class
