' Business-layer class for economic activities, serialized as a data contract, that both carries
' one record (id, description, code and a combined code-description label) and queries, pages,
' checks and writes records through DLEcnomicActivities. Read paths take an IQueryable of
' PI_EconomicActivity from the data layer, narrow it by search text, and turn it into a
' BLEcnomicActivities list with GetData or GetReadOnlyData. GetAllEcnomicActivities filters with
' StartsWith and pages inside the query by a record offset, while GetPagingEconomicActivities
' loads every row, then filters case-insensitively, sorts and pages in memory. Write methods copy
' the properties into a PI_EconomicActivity and return the data layer's result unchanged.
Imports System.Runtime.Serialization

Imports BralaVex
Imports System.Linq
Imports WELMERIA.Utilities
Imports System.Collections.Generic

<DataContract()>
Public Class BLEcnomicActivities
    Inherits BaseBusiness
#Region "[ Public Properties ]"
    Private _dbEcnomicActivityId As Long
    Private _dbDescription As String
    Private _dbCode As String
    ''' <summary>
    ''' Combined label filled only by GetData, as the code, a hyphen and the description;
    ''' GetReadOnlyData leaves it Nothing.
    ''' </summary>
    Private _dbEACodeDesc As String
    <DataMember()>
    Public Property dbEcnomicActivityId() As Long
        Get
            Return _dbEcnomicActivityId
        End Get
        Set(ByVal value As Long)
            _dbEcnomicActivityId = value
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
     <DataMember()>
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property
    <DataMember()>
    Public Property dbEACodeDesc() As String
        Get
            Return _dbEACodeDesc
        End Get
        Set(ByVal value As String)
            _dbEACodeDesc = value
        End Set
    End Property
#End Region
#Region "[ Data Methods ]"
    'PI_EconomicActivity
    Public Function GetAllEcnomicActivities(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities)
        'the searchText matches the start of the description or the code
        Dim iqEconomicActivities = If(String.IsNullOrEmpty(searchText), DLEcnomicActivities.GetEconomicActivities, DLEcnomicActivities.GetEconomicActivities().Where(Function(a) a.Description.StartsWith(searchText) OrElse a.Code.StartsWith(searchText)))

        'retrieving data count including all search conditions
        dataCount = iqEconomicActivities.Count()

        'add the skip and take condition to make the paging
        iqEconomicActivities = If(existingRecordCount <= 0, iqEconomicActivities.Take(pageSize), iqEconomicActivities.Skip(existingRecordCount).Take(pageSize))

        ' dataCount was taken before Skip and Take, so it holds the full filtered total while the
        ' returned list holds at most pageSize rows; the query runs when GetData calls ToList.
        Return GetData(iqEconomicActivities)
    End Function
    '  Ecnomic Activities details Based on ID
    Public Function GetEcnomicActivities(ByVal economicActivitiesid As Long) As List(Of BLEcnomicActivities)
        ' Whatever rows the data layer returns for this id are mapped, so the list is empty when
        ' nothing matches.
        Dim iqEconomicActivities As IQueryable(Of PI_EconomicActivity) = DLEcnomicActivities.GetEconomicActivities(economicActivitiesid)
        Return GetData(iqEconomicActivities)
    End Function
    ''' <summary>
    ''' Both duplication checks hand the text and id to the data layer and return its integer
    ''' unchanged.
    ''' </summary>
    Public Function CheckDuplicationForEcnomicActivities(description As String, ecnomicActivitiesId As Long) As Integer
        Return DLEcnomicActivities.CheckDuplicationForEcnomicActivities(description, ecnomicActivitiesId)
    End Function
    Public Function CheckDuplicationForEcnomicActivitiesCode(Code As String, ecnomicActivitiesId As Long) As Integer
        Return DLEcnomicActivities.CheckDuplicationForEcnomicActivitiesCode(Code, ecnomicActivitiesId)
    End Function
    ' Insert Ecnomic Activities 
    Public Function InsertEcnomicActivities(poData As BLEcnomicActivities) As Long
        ' Only ID, Description and Code reach the entity; dbEACodeDesc is derived on read and is
        ' not passed.
        Return DLEcnomicActivities.InsertEcnomicActivities(New PI_EconomicActivity With {.ID = poData.dbEcnomicActivityId, .Description = poData.dbDescription, .Code = poData.dbCode})
    End Function

    'Update EcnomicActivities

    Public Function UpdateEcnomicActivities(poData As BLEcnomicActivities) As Long
        Return DLEcnomicActivities.UpdateEcnomicActivities(New PI_EconomicActivity With {.ID = poData.dbEcnomicActivityId, .Description = poData.dbDescription, .Code = poData.dbCode})
    End Function

    'Delete Economic activities
    Public Function DeleteEconomicActivities(economicActivitiesId As Long) As String
        Return DLEcnomicActivities.DeleteEconomicActivities(economicActivitiesId)
    End Function

    ''' <summary>
    ''' Projects each row and runs the query with ToList; for code "A01" and description "Farming",
    ''' dbEACodeDesc becomes "A01-Farming".
    ''' </summary>
    Private Function GetData(iqEconomicActivities As IQueryable(Of PI_EconomicActivity)) As List(Of BLEcnomicActivities)

        Return iqEconomicActivities.Select(Function(a) New BLEcnomicActivities With _
            {.dbCode = a.Code, .dbDescription = a.Description, .dbEcnomicActivityId = a.ID, .dbEACodeDesc = a.Code + "-" + a.Description}
        ).ToList()

    End Function

#End Region

#Region "GetPagingEconomicActivities"
    Public Function GetPagingEconomicActivities(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLEcnomicActivities)
        recordCount = DLEcnomicActivities.GetEconomicActivities().Count
        Dim iqCategory As IQueryable(Of PI_EconomicActivity)
        iqCategory = DLEcnomicActivities.GetEconomicActivities()
        Dim plCategory As List(Of BLEcnomicActivities)

        ' In VB, Nothing <> "" is False, so a Nothing filter also skips filtering; otherwise every
        ' row is loaded first and matched in memory, case-insensitively, by substring of
        ' description or code.
        If Description <> "" Then
            plCategory = GetReadOnlyData(iqCategory).ToList
            plCategory = plCategory.Where(Function(a) a.dbDescription.ToLower().Contains(Description.ToLower()) OrElse a.dbCode.ToLower().Contains(Description.ToLower())).Select(Function(a) a).ToList()
        Else
            plCategory = GetReadOnlyData(iqCategory).ToList
        End If
        ' recordCount ends as the filtered total before paging, replacing the unfiltered count set
        ' above.
        recordCount = plCategory.Count

        ' pageIndex is used directly as the number of records to skip, not multiplied by pageSize:
        ' pageIndex 20 with pageSize 10 returns the 21st to 30th sorted records.
        Dim skipRecord As Integer = pageIndex
        ' Sorting must match one of these strings exactly, including case and the single space;
        ' any other value, Nothing included, sorts by code ascending.
        Select Case Sorting
            Case "dbDescription DESC"
                plCategory = plCategory.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList
            Case "dbDescription ASC"
                plCategory = plCategory.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList
            Case "dbCode DESC"
                plCategory = plCategory.Select(Function(a) a).OrderByDescending(Function(a) a.dbCode).ToList
            Case "dbCode ASC"
                plCategory = plCategory.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList

            Case Else
                plCategory = plCategory.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList
        End Select
        plCategory = plCategory.Skip(skipRecord).Take(pageSize).ToList

        Return plCategory
    End Function
    ''' <summary>
    ''' Unlike GetData this fills no dbEACodeDesc and stays an IQueryable, so nothing runs until the
    ''' caller enumerates it.
    ''' </summary>
    Private Function GetReadOnlyData(iqEconomicActivties As IQueryable(Of PI_EconomicActivity)) As System.Linq.IQueryable(Of BLEcnomicActivities)

        Return iqEconomicActivties.Select(Function(a) New BLEcnomicActivities() With _
                                             {.dbEcnomicActivityId = a.ID, .dbCode = a.Code, .dbDescription = a.Description})
    End Function
#End Region

End Class
