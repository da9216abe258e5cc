' Maps request-type rows from DLRequestType into serialisable BLRequestType objects and passes
' inserts, updates and deletes back to the data layer. GetData and GetReadOnlyData share one
' row-to-object projection. GetData builds a list, while GetReadOnlyData stays a query, so the
' filtering and ordering built on the row query run before it executes. The paging, listing and
' lookup methods all start from DLRequestType.GetData. Inserts and updates first ask
' CheckDuplicate whether the product and description pair is free, and report the outcome through
' a message key.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Public Class BLRequestType
    Inherits BaseBusiness

    ''' <summary>
    ''' Starts at Long.MaxValue and is replaced with the stored ID whenever an object comes from the
    ''' projection below.
    ''' </summary>
    <DataMember()> Public Property dbID As Long = Long.MaxValue
    <DataMember()> Public Property dbDescription As String
    <DataMember()> Public Property dbRowNo As System.Nullable(Of Integer)

    <DataMember()> Public Property dbCategory As String
    <DataMember()> Public Property dbPIServiceTypeId_PI_tblMasterServiceType As System.Nullable(Of Integer)
    <DataMember()> Public Property ProductDesc As String


    Private Shared Function GetData(iqRequestType As IQueryable(Of PI_RequestType)) As List(Of BLRequestType)
        Dim tReturn As List(Of BLRequestType)


        ' Category falls back to Description when empty, so a row with Description "Repair" and no
        ' Category shows "Repair" in both fields. ProductDesc follows the navigation to the linked
        ' master service type.
        tReturn = (From a In iqRequestType
        Select New BLRequestType With {
          .dbID = a.ID,
          .dbDescription = a.Description,
          .dbCategory = IIf(String.IsNullOrEmpty(a.Category), a.Description, a.Category),
          .dbRowNo = a.RowNo,
          .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType,
          .ProductDesc = a.PI_TblMasterServiceType.Description
          }).ToList()


        Return tReturn
    End Function

    Private Shared Function GetReadOnlyData(iqRequestType As IQueryable(Of PI_RequestType)) As IQueryable(Of BLRequestType)
        Dim tReturn As IQueryable(Of BLRequestType)


        ' Same projection as GetData but left unexecuted, so the caller's ToList runs it together
        ' with any filters and ordering already applied.
        tReturn = (From a In iqRequestType
                 Select New BLRequestType With {
                   .dbID = a.ID,
                   .dbDescription = a.Description,
                   .dbCategory = IIf(String.IsNullOrEmpty(a.Category), a.Description, a.Category),
                   .dbRowNo = a.RowNo,
                   .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType,
                   .ProductDesc = a.PI_TblMasterServiceType.Description
                   })


        Return tReturn
    End Function

    Public Shared Function GetPagingRequstType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Description As String, Sorting As String) As List(Of BLRequestType)
        ' Counts every row before any filtering, and the value is overwritten once the search has
        ' run.
        recordCount = DLRequestType.GetData.Count
        Dim searchData As List(Of BLRequestType)
        Dim req As IQueryable(Of PI_RequestType) = DLRequestType.GetData
        ' An empty search string skips filtering. Numeric text is matched against RowNo with the
        ' VB Like operator, and any other text is a substring search in the lowercased
        ' description.
        If Description <> "" Then
            If IsNumeric(Description) Then
                req = req.Where(Function(a) a.RowNo Like Description)
                req = req.Select(Function(a) a)
            Else
                req = req.Where(Function(a) a.Description.ToLower.Contains(Description))
                req = req.Select(Function(a) a)
            End If
        End If
        ' Sort keys are the grid property name plus a direction. Any unrecognised or empty value
        ' falls back to RowNo ascending.
        Select Case Sorting
            Case "dbDescription DESC"
                req = req.Select(Function(a) a).OrderByDescending(Function(a) a.Description)
            Case "dbDescription ASC"
                req = req.Select(Function(a) a).OrderBy(Function(a) a.Description)
            Case "dbCategory DESC"
                req = req.Select(Function(a) a).OrderByDescending(Function(a) a.Category)
            Case "dbCategory ASC"
                req = req.Select(Function(a) a).OrderBy(Function(a) a.Category)
            Case "ProductDesc DESC"
                req = req.Select(Function(a) a).OrderByDescending(Function(a) a.PI_TblMasterServiceType.Description)
            Case "ProductDesc ASC"
                req = req.Select(Function(a) a).OrderBy(Function(a) a.PI_TblMasterServiceType.Description)
            Case "dbRowNo DESC"
                req = req.Select(Function(a) a).OrderByDescending(Function(a) a.RowNo)
            Case "dbRowNo ASC"
                req = req.Select(Function(a) a).OrderBy(Function(a) a.RowNo)
            Case Else
                req = req.Select(Function(a) a).OrderBy(Function(a) a.RowNo)
        End Select


        ' The query executes here, so filtering and ordering happen in the data source while
        ' paging then happens in memory.
        searchData = (GetReadOnlyData(req)).ToList

        ' recordCount becomes the filtered total. pageIndex is used directly as the number of rows
        ' to skip, so pageIndex 20 with pageSize 10 returns rows 21 to 30 of the filtered list.
        recordCount = searchData.Count
        'Return data
        searchData = searchData.Skip(pageIndex).Take(pageSize).ToList
        Return searchData
    End Function

    Public Shared Function GetRequsetType() As List(Of BLRequestType)
        Dim dtRequest As List(Of BLRequestType)
        Dim req As IQueryable(Of PI_RequestType) = DLRequestType.GetData
        dtRequest = GetData(req)
        Return dtRequest
    End Function

    Public Shared Function GetRequestType(pID As Long) As List(Of BLRequestType)
        Dim dtRequestType As List(Of BLRequestType)
        Dim req As IQueryable(Of PI_RequestType) = DLRequestType.GetData

        ' Returns a list holding zero or one item for the given ID rather than a single object.
        dtRequestType = GetData((From a In req
        Where a.ID = pID
        Select a))
        Return dtRequestType
    End Function

    Public Shared Function InsertRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
        Dim tRequestType As New PI_RequestType
        Dim totalRow As Long
        ' .Value requires the product ID to be set, and a missing one throws here. Insert passes 0
        ' as the ID argument.
        If CheckDuplicate(pData.dbPIServiceTypeId_PI_tblMasterServiceType.Value, pData.dbDescription, 0) Then
            tRequestType.Description = pData.dbDescription
            tRequestType.Category = pData.dbCategory
            tRequestType.RowNo = pData.dbRowNo
            tRequestType.PIServiceTypeId_PI_tblMasterServiceType = pData.dbPIServiceTypeId_PI_tblMasterServiceType
            messageKey = "Added"
            Dim blNo As New BLNotifications
            totalRow = DLRequestType.InsertData(tRequestType)
        Else
            messageKey = "Duplication"
        End If

        ' Stays 0 when a duplicate is found, otherwise holds the data layer's result.
        Return totalRow
    End Function

    Public Shared Function UpdateRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
        Dim tRequestType As New PI_RequestType
        Dim totalRow As Long
        ' Passes the row's own ID to the check. The ID is also copied to the entity, so the data
        ' layer receives the row to update.
        If CheckDuplicate(pData.dbPIServiceTypeId_PI_tblMasterServiceType.Value, pData.dbDescription, pData.dbID) Then
            tRequestType.Description = pData.dbDescription
            tRequestType.Category = pData.dbCategory
            tRequestType.RowNo = pData.dbRowNo
            tRequestType.ID = pData.dbID
            tRequestType.PIServiceTypeId_PI_tblMasterServiceType = pData.dbPIServiceTypeId_PI_tblMasterServiceType
            messageKey = "Updated"
            totalRow = DLRequestType.UpdateData(tRequestType)
        Else
            messageKey = "Duplication"
        End If

        Return totalRow
    End Function
    ''' <summary>
    ''' Returns True when the data layer counts no clash, so True means the pair is free to save.
    ''' </summary>
    Private Shared Function CheckDuplicate(productId As Integer, description As String, ID As Long) As Boolean
        Dim number As Integer = DLRequestType.CheckDuplicate(productId, description, ID)
        If number = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function DeleteRequestType(RequestTypeID As Long) As Long
        Return DLRequestType.DeleteRequestType(RequestTypeID)
    End Function

    ''' <summary>
    ''' Not Shared, so callers need an instance. Matches the description case-insensitively after
    ''' trimming only the argument, and returns Nothing when no row matches.
    ''' </summary>
    Function GetRequestTypeByDescription(description As String) As BLRequestType
        Dim dc As New BrareVio
        Dim pList As BLRequestType
        pList = GetData((From a In dc.PI_RequestTypes
                       Where a.Description.ToLower = description.ToLower.Trim
                       Select a)).FirstOrDefault
        Return pList
    End Function

End Class
