' Converts address-type rows from the DLPIAddressType data layer into serializable BLPIAddressType
' objects, and converts them back. Each read projects a PI_AddressType's ID and Description into a
' new BLPIAddressType. Inserts and updates copy the other way into a fresh PI_AddressType, pass it
' to the data layer and return its result unchanged. Paging builds a filtered, sorted query with
' GetReadOnlyData, slices one page from it and reports the matching row count through a ByRef
' argument.
Imports BralaVex

''' <summary>
''' Only dbID and dbDescription carry DataMember, so these two properties are the only ones
''' serialized by this class's own declarations.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLPIAddressType
    Inherits BaseBusiness


    ''' <summary>
    ''' The backing field is Long while dbID is Integer, so values are converted on each get and
    ''' set. A stored value outside Integer range would raise OverflowException on read.
    ''' </summary>
    Private _dbID As Long
    Private _dbDescription As String


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Integer
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Integer)
            Me._dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal value As String)
            Me._dbDescription = value
        End Set
    End Property


    ''' <summary>
    ''' ToList runs the query once here, so callers receive a filled list rather than a deferred
    ''' query.
    ''' </summary>
    Public Shared Function GetAllPIAddressType() As List(Of BLPIAddressType)

        Dim objListPIAddressType = From a In DLPIAddressType.GetAllPIAddressType()
                                Select New BLPIAddressType With
                                {
                                  .dbID = a.ID,
                                 .dbDescription = a.Description
                                }

        Return objListPIAddressType.ToList
    End Function


    ''' <summary>
    ''' dbID is copied as well, so whatever id the caller set reaches the data layer as it is.
    ''' </summary>
    Public Shared Function InsertPiAddressType(ByVal Address As BLPIAddressType) As Long

        Dim vAddress As New PI_AddressType
        vAddress.ID = Address.dbID
        vAddress.Description = Address.dbDescription
        Return DLPIAddressType.InsertPiAddressType(vAddress)
    End Function


    Public Shared Function UpdatePIAddressType(ByVal Address As BLPIAddressType) As Long
        Dim objAddress As New PI_AddressType
        objAddress.ID = Address.dbID
        objAddress.Description = Address.dbDescription
        Return DLPIAddressType.UpdatePIAddressType(objAddress)
    End Function

    ''' <summary>
    ''' Uses the same projection as GetAllPIAddressType, applied to whatever the data layer returns
    ''' for the id.
    ''' </summary>
    Public Shared Function GetPIAddressType(ByVal pID As Long) As List(Of BLPIAddressType)
        Dim objListPIAddressType = From a In DLPIAddressType.GetPIAddressType(pID)
                               Select New BLPIAddressType With
                               {
                                 .dbID = a.ID,
                                   .dbDescription = a.Description
                                }
        Return objListPIAddressType.ToList
    End Function

    ''' <summary>
    ''' The String result comes straight from the data layer.
    ''' </summary>
    Public Shared Function DeletePIAddressType(ByVal pId As Long) As String
        Return DLPIAddressType.DeletePIAddressType(pId)
    End Function

    Public Shared Function FilterPIAddressType(ByVal pDescription As String) As List(Of BLPIAddressType)
        Dim objListPIAddressType = From a In DLPIAddressType.FilterPIAddressType(pDescription)
                              Select New BLPIAddressType With
                              {
                                 .dbID = a.ID,
                                   .dbDescription = a.Description
                                }
        Return objListPIAddressType.ToList
    End Function


    ''' <summary>
    ''' Both arguments pass straight through, so the meaning of the Integer result is set by
    ''' DLPIAddressType.
    ''' </summary>
    Public Shared Function CheckDuplicationPIAddressType(ByVal pDescription As String, ByVal pId As Integer) As Integer
        Return DLPIAddressType.CheckDuplicationPIAddressType(pDescription, pId)
    End Function

    Public Shared Function GetPagingAddressType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLPIAddressType)
        ' recordCount is assigned again in the If block below, so only that later value reaches
        ' the caller.
        recordCount = (From ric In DLPIAddressType.GetAllPIAddressType()).Count()
        Dim AddressType = GetReadOnlyData(DLPIAddressType.GetAllPIAddressType(), filterCondition, Sorting)
        ' pageIndex is zero-based: with pageIndex 2 and pageSize 10, the first 20 rows are skipped
        ' and rows 21 to 30 of the filtered, sorted sequence are taken.
        Dim _item As List(Of BLPIAddressType) = (From ric In AddressType).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        ' The count applies the same case-insensitive Contains test as the page query, so filter
        ' "home" counts both "Home" and "HOME office".
        If filterCondition = String.Empty Then
            recordCount = (From ric In DLPIAddressType.GetAllPIAddressType()).Count()
        Else
            recordCount = (From a In DLPIAddressType.GetAllPIAddressType()
                                Where a.Description.ToLower().Contains(filterCondition.ToLower())).Count()
        End If

        Return _item
    End Function

    Private Shared Function GetReadOnlyData(ByVal iqAddressTypes As IQueryable(Of PI_AddressType), ByVal Filter As String, ByVal Sorting As String) As IQueryable(Of BLPIAddressType)

        Dim query As IQueryable(Of BLPIAddressType) = From a In iqAddressTypes
                                       Select New BLPIAddressType With
                                        {
                                          .dbID = a.ID,
                                          .dbDescription = a.Description
                                       }

        ' VB string comparison treats Nothing as equal to String.Empty, so a Nothing filter also
        ' skips filtering.
        If Filter <> String.Empty Then
            query = From lst In query
                    Where lst.dbDescription.ToLower().Contains(Filter.ToLower())
                    Select lst
        End If

        ' Only the exact text "dbDescription ASC" sorts ascending. Any other value, including
        ' empty or "dbDescription DESC", sorts descending.
        If Sorting = "dbDescription ASC" Then
            query = From lst In query
                    Select lst
                    Order By lst.dbDescription
        Else
            query = From lst In query
                    Select lst
                    Order By lst.dbDescription Descending
        End If
        ' The query is still deferred and runs only when the caller enumerates it, as the ToList
        ' call in GetPagingAddressType does.
        Return query
    End Function

End Class
