' Shared LINQ to SQL functions that read, insert, update, delete, search and duplicate-check rows
' of the PI_AddressTypes table. Every method creates its own BrareVio context, so no state is
' shared between calls. The query methods return deferred IQueryable results that run only when
' the caller enumerates them. The update reads the stored row through GetPIAddressType before
' attaching the incoming entity.
Imports System.Data.Linq.SqlClient

Public Class DLPIAddressType
    Inherits BaseData

    ''' <summary>
    ''' Get all the address type
    ''' </summary>
    Shared Function GetAllPIAddressType() As IQueryable(Of PI_AddressType)
        Dim _db As New BrareVio
        Return From a In _db.PI_AddressTypes
    End Function

    ''' <summary>
    ''' inser new address type
    ''' </summary>
    Shared Function InsertPiAddressType(ByVal AddressType As PI_AddressType) As Long
        Dim _db As New BrareVio
        _db.PI_AddressTypes.InsertOnSubmit(AddressType)
        _db.SubmitChanges()
        ' ID is read after SubmitChanges, so any value the database assigns during the insert is
        ' what gets returned.
        Return AddressType.ID
    End Function

    ''' <summary>
    ''' Update address type
    ''' </summary>
    Shared Function UpdatePIAddressType(ByVal AddressType As PI_AddressType) As Long
        Dim _db As New BrareVio
        ' The stored row comes from a separate context and is passed to Attach as the original
        ' values, so the update is worked out against it.
        Dim tempAddressType As PI_AddressType = GetPIAddressType(AddressType.ID).FirstOrDefault
        _db.PI_AddressTypes.Attach(AddressType, tempAddressType)
        _db.SubmitChanges()
        Return tempAddressType.ID
    End Function

    ''' <summary>
    ''' Get PIAddressType By ID
    ''' </summary>
    Shared Function GetPIAddressType(ByVal pID As Long) As IQueryable(Of PI_AddressType)
        Dim _db As New BrareVio
        Return From a In _db.PI_AddressTypes Where a.ID = pID Select a Order By a.Description
    End Function

    ''' <summary>
    ''' Delete address type by id
    ''' </summary>
    Shared Function DeletePIAddressType(ByVal pId As Long) As String
        Try
            Dim _db As New BrareVio
            Dim query As IQueryable(Of PI_AddressType) = From a In _db.PI_AddressTypes
            Dim output As PI_AddressType = query.Where(Function(a As PI_AddressType) a.ID = pId).FirstOrDefault
            _db.PI_AddressTypes.DeleteOnSubmit(output)
            _db.SubmitChanges()
            ' The ID is returned as text instead of Long.
            Return CStr(output.ID)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filter PIAddressType By pDescription
    ''' </summary>
    Shared Function FilterPIAddressType(ByVal pDescription As String) As IQueryable(Of PI_AddressType)
        Dim _db As New BrareVio
        Dim output As IQueryable(Of PI_AddressType) = _db.PI_AddressTypes
        ' Wrapping the text in % gives a contains match, so "Home" finds "Home Office".
        Return output.Where(Function(a As PI_AddressType) SqlMethods.Like(a.Description, "%" & pDescription & "%")).Select(Function(a As PI_AddressType) a).OrderBy(Function(a As PI_AddressType) a.Description)
    End Function

    ''' <summary>
    ''' Check Duplication address type by name
    ''' </summary>
    Shared Function CheckDuplicationPIAddressType(ByVal pDescription As String, ByVal pId As Integer) As Integer
        Dim _db As New BrareVio
        Dim i As Integer
        ' An ID of 0 counts every row with this description; any other ID leaves that row out, so
        ' saving an unchanged description returns 0.
        If pId = 0 Then
            i = (From a In _db.PI_AddressTypes Where a.Description = pDescription Select a).Count
        Else
            i = (From a In _db.PI_AddressTypes Where a.Description = pDescription And a.ID <> pId Select a).Count
        End If
        Return i
    End Function

End Class
