' Provides shared, stateless operations on type master records, converting between the
' PI_TblMastType rows from DLTypes and serializable BLTypes objects that hold an id, a description
' and a Boolean type flag. Reads build a new BLTypes from each row. Insert and update copy all
' three values onto a fresh row for DLTypes. Delete and duplicate checks pass their arguments
' straight through. GetPagingTypes narrows the query by description, builds BLTypes objects
' through GetReadOnlyData, then sorts and cuts out a page in memory while reporting the filtered
' count.
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities

<DataContract()> _
Public Class BLTypes
    Inherits BaseBusiness

#Region "Variables"
    Dim _dbTypeId As Int64
    Dim _dbDescription As String
    Dim _dbType As Boolean
#End Region
#Region "Properties"
    <DataMember()> _
    Public Property dbTypeId() As Int32
        Get
            Return _dbTypeId
        End Get
        Set(ByVal value As Int32)
            _dbTypeId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbType() As Boolean
        Get
            Return _dbType
        End Get
        Set(ByVal value As Boolean)
            _dbType = value
        End Set
    End Property
#End Region
#Region "Methods"

    Public Shared Function GetAllTypes() As List(Of BLTypes)
        Dim oitems = (From a In DLTypes.GetAllTypes() Select New BLTypes() With {.dbTypeId = a.TypeId, .dbDescription = a.Description, .dbType = CType(a.Type, Boolean)}).ToList()
        Return oitems
    End Function
    ''' <summary>
    ''' Leaves dbType at its default False because the projection sets only the id and description.
    ''' </summary>
    Public Shared Function GetTypesInfo() As List(Of BLTypes)
        Dim item = (New BLTypes)
        Try
            Dim oitems = (From a In DLTypes.GetTypesInfo() Select New BLTypes() With {.dbTypeId = a.TypeId, .dbDescription = a.Description}).Distinct.ToList()
            Return oitems
        Catch ex As Exception
            ' The error is logged here and then thrown again, so callers still see the failure.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
    Public Shared Function DeletesTypes(ByVal pTypeId As Int64) As String
        Return DLTypes.DeletesTypes(pTypeId)
    End Function
    Public Shared Function InsertTypes(ByVal pEntity As BLTypes) As Int64
        Dim oType As New PI_TblMastType
        With oType
            .TypeId = pEntity.dbTypeId
            .Description = pEntity.dbDescription
            .Type = pEntity.dbType
        End With
        Return DLTypes.InsertTypes(oType)
    End Function
    Public Shared Function UpdateTypes(ByVal pEntity As BLTypes) As Int64
        Dim oType As New PI_TblMastType
        With oType
            .TypeId = pEntity.dbTypeId
            .Description = pEntity.dbDescription
            .Type = pEntity.dbType
        End With
        Return DLTypes.UpdateTypes(oType)
    End Function
    Public Shared Function GetTypes(ByVal pTypeId As Int64) As BLTypes
        ' Returns Nothing when no row has the given id.
        Dim oBLTypes = (From a In DLTypes.GetTypes(pTypeId) Select New BLTypes() With {.dbTypeId = a.TypeId, .dbDescription = a.Description, .dbType = CType(a.Type, Boolean)}).FirstOrDefault()
        Return oBLTypes
    End Function
    Public Shared Function FilterType(ByVal description As String) As List(Of BLTypes)
        Dim oitems = (From a In DLTypes.FilterType(description) Select New BLTypes() With {.dbTypeId = a.TypeId, .dbDescription = a.Description, .dbType = CType(a.Type, Boolean)}).ToList()
        Return oitems
    End Function
    Public Shared Function CheckDuplicationForType(ByVal description As String, ByVal TypeId As Int32) As Integer
        Return DLTypes.CheckDuplicationForType(description, TypeId)
    End Function
    ''' <summary>
    ''' pageIndex is used directly as the number of rows to skip, not as a page number. Callers pass
    ''' an offset, for example 20 with pageSize 10 for rows 21 to 30.
    ''' </summary>
    Public Shared Function GetPagingTypes(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLTypes)
        Dim SearchText As String = Description
        recordCount = DLTypes.GetAllTypes().Count
        Dim oProdMasters = DLTypes.GetAllTypes()
        If SearchText <> "" Then
            ' Only the description is lowercased, so matching ignores case only when the search
            ' text is already lowercase. "wood" matches "Wooden", but "Wood" matches nothing. The
            ' condition is added to the query before anything is materialized.
            oProdMasters = From a In oProdMasters Where a.Description.ToLower.Contains(SearchText) Select a
        End If
        Dim oitems = GetReadOnlyData(oProdMasters).ToList()
        ' Replaces the unfiltered count set earlier, so the caller gets the number of matching
        ' rows before paging.
        recordCount = oitems.Count
        Select Case Sorting
            Case "dbDescription DESC"
                oitems = oitems.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                oitems = oitems.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbType DESC"
                ' With Boolean keys, False sorts before True in ascending order, so descending
                ' puts True first.
                oitems = oitems.Select(Function(a) a).OrderByDescending(Function(a) a.dbType).ToList()
            Case "dbType ASC"
                oitems = oitems.Select(Function(a) a).OrderBy(Function(a) a.dbType).ToList()
            Case Else
                ' An unknown or empty sort expression falls back to ascending description.
                oitems = oitems.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select
        ' An offset beyond the filtered count gives an empty page.
        oitems = oitems.Skip(pageIndex).Take(pageSize).ToList()
        Return oitems
    End Function
    ''' <summary>
    ''' Returns a deferred projection. The CType conversion of Type to Boolean happens only when the
    ''' query is enumerated.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqTypes As IQueryable(Of PI_TblMastType)) As IQueryable(Of BLTypes)
        Return From a In iqTypes
               Select New BLTypes With {
                   .dbTypeId = a.TypeId,
                   .dbDescription = a.Description,
                   .dbType = CType(a.Type, Boolean)
                  }
    End Function
#End Region

End Class
