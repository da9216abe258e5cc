' Wraps the data layer's DormeVelMastClientType rows as serializable BLClientType objects, and
' passes every read, insert, update and delete through DLClientType. The add and edit paths run a
' duplicate check first and report the outcome to the caller through a message key. Filtering,
' sorting and paging for list screens happen in memory, after all rows have been loaded.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()> _
Public Class BLClientType
    Inherits BaseBusiness

#Region "Declarations"
    Private _dbClientTypeId As Long
    Private _dbDescription As String

    ''' <summary>
    ''' Part of the serialized data contract. The value is kept in a Long field but is exposed as an
    ''' Integer.
    ''' </summary>
    <DataMember()>
    Public Property dbClientTypeId() As Integer
        Get
            Return _dbClientTypeId
        End Get
        Set(ByVal value As Integer)
            _dbClientTypeId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Builds a new BLClientType from each data-layer row. No instance state is read, but callers
    ''' still need an instance to call it.
    ''' </summary>
    Public Function GetAllClientTypes() As List(Of BLClientType)
        Return (From a In DLClientType.GetAllClientTypes()
            Select New BLClientType With {.dbClientTypeId = a.ClientTypeId, _
                                          .dbDescription = a.Description}).ToList()
    End Function


    Public Function InsertClientTypes(ByVal pEntity As BLClientType) As Long
        Return DLClientType.InsertClientTypes(New DormeVelMastClientType With {.ClientTypeId = pEntity.dbClientTypeId, .Description = pEntity.dbDescription})
    End Function
    ''' <summary>
    ''' The insert happens only when the duplicate check returns 0. The caller learns the result
    ''' through messageKey, which is set to "Added" or "Duplication".
    ''' </summary>
    Public Function InsertClientTypesData(ByVal pEntity As BLClientType, ByRef messageKey As String) As Long
        Dim obj As DormeVelMastClientType = New DormeVelMastClientType
        If CheckDuplicationForClientType(pEntity.dbDescription, pEntity.dbClientTypeId) = 0 Then
            obj.ClientTypeId = pEntity.dbClientTypeId
            obj.Description = pEntity.dbDescription
            messageKey = "Added"
            InsertClientTypes(pEntity)
        Else
            messageKey = "Duplication"
        End If
    End Function
    Public Function UpdateClientTypes(ByVal pEntity As BLClientType) As Long
        Return DLClientType.UpdateClientTypes(New DormeVelMastClientType With {.ClientTypeId = pEntity.dbClientTypeId, .Description = pEntity.dbDescription})
    End Function
    ''' <summary>
    ''' Works like InsertClientTypesData, but calls UpdateClientTypes and sets messageKey to
    ''' "Updated" when the check returns 0. The current id goes to the duplicate check along with
    ''' the description.
    ''' </summary>
    Public Function UpdateClientTypesData(ByVal pEntity As BLClientType, ByRef messageKey As String) As Long
        Dim obj As DormeVelMastClientType = New DormeVelMastClientType
        If CheckDuplicationForClientType(pEntity.dbDescription, pEntity.dbClientTypeId) = 0 Then
            obj.ClientTypeId = pEntity.dbClientTypeId
            obj.Description = pEntity.dbDescription
            messageKey = "Updated"
            UpdateClientTypes(pEntity)
        Else
            messageKey = "Duplication"
        End If
    End Function
    ''' <summary>
    ''' FirstOrDefault gives Nothing when the data layer returns no matching row.
    ''' </summary>
    Public Function GetClientType(ClientTypeId As Long) As BLClientType
        Return (From a In DLClientType.GetClientType(ClientTypeId)
            Select New BLClientType With {.dbClientTypeId = a.ClientTypeId, _
                                          .dbDescription = a.Description}).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Returns the string produced by DLClientType unchanged.
    ''' </summary>
    Public Function DeleteClientTypes(ByVal clienttypeId As Long) As String
        Return DLClientType.DeleteClientTypes(clienttypeId)
    End Function
    ''' <summary>
    ''' Matching rules belong to DLClientType.FilterClientType; this method only projects the rows
    ''' it returns.
    ''' </summary>
    Public Function FilterClientType(ByVal description As String) As List(Of BLClientType)
        Return (From a In DLClientType.FilterClientType(description)
                Select New BLClientType With {.dbClientTypeId = a.ClientTypeId, _
                                              .dbDescription = a.Description}).ToList()

    End Function
    ''' <summary>
    ''' Rows come back in ascending description order; GetPagingClientType re-sorts them before paging.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqClientType As IQueryable(Of DormeVelMastClientType)) As IQueryable(Of BLClientType)
        Return (From a In iqClientType
                   Select New BLClientType With {.dbClientTypeId = a.ClientTypeId, _
                                                 .dbDescription = a.Description}).OrderBy(Function(a) a.dbDescription)
    End Function
    ''' <summary>
    ''' Loads every client type and optionally filters them, then sorts and slices one page in
    ''' memory. recordCount returns the filtered total so the caller can size its pager.
    ''' </summary>
    Public Function GetPagingClientType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLClientType)
        recordCount = DLClientType.GetData().Count()
        Dim blClientType As List(Of BLClientType)
        Dim iqData = DLClientType.GetAllClientTypes()
        ' In Visual Basic, Nothing compares equal to String.Empty, so both a null and an empty
        ' Description skip the filter. The match ignores case and accepts any substring: "ret"
        ' matches "Retail".
        If (Description <> String.Empty) Then
            iqData = From a In iqData
                     Where a.Description.ToLower().Contains(Description.ToLower())
                     Select a
            blClientType = GetReadOnlyData(iqData).ToList()
        Else
            blClientType = GetReadOnlyData(iqData).ToList()
        End If
        ' Replaces the unfiltered count from the first line. It is taken before Skip/Take, so it
        ' is the total number of matching rows, not the size of the page.
        recordCount = blClientType.Count
        ' Unknown Sorting values fall back to ascending.
        Select Case Sorting
            ' Only this exact string produces descending order.
            Case "dbDescription DESC"
                blClientType = (From a In blClientType
                                       Select a Order By a.dbDescription Descending).ToList()
            Case "dbDescription ASC"
                blClientType = (From a In blClientType
                                        Select a Order By a.dbDescription Ascending).ToList()
            Case Else
                blClientType = (From a In blClientType
                                       Select a Order By a.dbDescription Ascending).ToList()
        End Select
        ' pageIndex is used directly as the number of rows to skip. With pageIndex 20 and pageSize
        ' 10, the page holds rows 21 to 30. With pageIndex 2, only the first two rows are skipped.
        blClientType = blClientType.Skip(pageIndex).Take(pageSize).ToList


        Return blClientType

    End Function
    ''' <summary>
    ''' The *Data methods treat a result of 0 as no conflict and any other value as a duplicate.
    ''' </summary>
    Public Function CheckDuplicationForClientType(ByVal description As String, clienttypeId As Integer) As Integer
        Return DLClientType.CheckDuplicationForClientType(description, clienttypeId)
    End Function
#End Region
End Class
