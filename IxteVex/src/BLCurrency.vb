' Business-layer model for currencies that turns PI_Currency rows from DLCurrency into BLCurrency
' objects and sends edits back through DLCurrency. Reads go through GetData, which runs the query
' into a list, or GetReadOnlyData, which returns a query that has not run yet so the paging method
' can still filter and sort before it executes. Insert and update first call CheckDuplicate, and
' they write only when it returns an empty message key. Delete runs only when
' DLCurrency.CheckDependency reports no dependent rows.
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports System.Data
Imports System.Data.Linq

Public Class BLCurrency
    Inherits BaseBusiness

#Region "Constants"
#End Region

#Region "Properties"

    ''' <summary>
    ''' Starts at Long.MaxValue rather than 0, so an object created for insertion passes
    ''' Long.MaxValue as the ID to CheckDuplicate unless the caller sets dbID.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    Private _dbPICode As String
    Private _dbERPCode As String
    Private _dbINTCode As String
    Private _dbDescription As String
    ''' <summary>
    ''' Nullable, so a decimals value that was never set can be told apart from 0 inside the class,
    ''' although the public property hides that difference.
    ''' </summary>
    Private _dbDecimals As Nullable(Of Integer)
    Private _dbEuroZone As Boolean
    Private _dbActive As Boolean
    Private _dbCreatorId As Integer
    Private _dbCreatedDate As DateTime
    Private _dbModifierId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)


    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Long)
            Me._dbID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPICode() As String
        Get
            Return Me._dbPICode
        End Get
        Set(ByVal value As String)
            Me._dbPICode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbERPCode() As String
        Get
            Return Me._dbERPCode
        End Get
        Set(ByVal value As String)
            Me._dbERPCode = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbINTCode() As String
        Get
            Return Me._dbINTCode
        End Get
        Set(ByVal value As String)
            Me._dbINTCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal value As String)
            Me._dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDecimals() As Integer
        Get
            ' GetValueOrDefault turns an unset value into 0. For example, objects built by
            ' GetAllCurrencies never assign decimals, so they read 0 here.
            Return Me._dbDecimals.GetValueOrDefault()
        End Get
        Set(ByVal value As Integer)
            Me._dbDecimals = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEuroZone() As Boolean
        Get
            Return Me._dbEuroZone
        End Get
        Set(ByVal value As Boolean)
            Me._dbEuroZone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbActive() As Boolean
        Get
            Return Me._dbActive
        End Get
        Set(ByVal value As Boolean)
            Me._dbActive = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorId() As Integer
        Get
            Return Me._dbCreatorId
        End Get
        Set(ByVal value As Integer)
            Me._dbCreatorId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedDate() As DateTime
        Get
            Return Me._dbCreatedDate
        End Get
        Set(ByVal value As DateTime)
            Me._dbCreatedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierId() As Nullable(Of Integer)
        Get
            Return Me._dbModifierId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._dbModifierId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbModifiedDate = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Instance method that fills only dbID and dbDescription. Every other property keeps its field
    ''' default: codes are Nothing, flags are False, and dbID keeps whatever the row supplies.
    ''' </summary>
    Public Function GetAllCurrencies() As List(Of BLCurrency)
        Return (From a In DLCurrency.GetAllCurrencies() _
                                                Select New BLCurrency With _
                                                       {.dbID = a.ID, _
                                                        .dbDescription = a.Description}).ToList()
    End Function


    ''' <summary>
    ''' ToList runs the query at this point, so the caller receives objects already in memory with
    ''' all code, flag and decimals columns mapped.
    ''' </summary>
    Private Shared Function GetData(ByVal iqCurrency As IQueryable(Of PI_Currency)) As List(Of BLCurrency)
        Return (From a In iqCurrency
                                                Select New BLCurrency With _
                                                       {.dbID = a.ID, _
                                                        .dbDescription = a.Description, _
                                                        .dbPICode = a.Code_PI, _
                                                        .dbERPCode = a.Code_ERP, _
                                                        .dbINTCode = a.Code_INT, _
                                                        .dbEuroZone = a.Euro_Zone, _
                                                        .dbActive = a.Active, _
                                                        .dbDecimals = a.Decimals}).ToList()
    End Function

    ''' <summary>
    ''' Returns the projection without enumerating it, so the database query runs only when the
    ''' caller enumerates the result. GetPagingCurrency does that with ToList.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqCurrency As IQueryable(Of PI_Currency)) As IQueryable(Of BLCurrency)
        Return (From a In iqCurrency _
                                               Select New BLCurrency With _
                                                      {.dbID = a.ID, _
                                                       .dbDescription = a.Description, _
                                                       .dbPICode = a.Code_PI, _
                                                       .dbERPCode = a.Code_ERP, _
                                                       .dbINTCode = a.Code_INT, _
                                                       .dbEuroZone = a.Euro_Zone, _
                                                       .dbActive = a.Active, _
                                                       .dbDecimals = a.Decimals})
    End Function

    ''' <summary>
    ''' Pages the rows without touching pageIndex or pageSize until the end. recordCount first gets
    ''' the unfiltered total from a separate query, then it is overwritten with the filtered count,
    ''' so callers see the count after searchText is applied.
    ''' </summary>
    Public Shared Function GetPagingCurrency(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal searchText As String, ByVal Sorting As String) As List(Of BLCurrency)
        recordCount = DLCurrency.GetData().Count
        Dim iqCurrency As IQueryable(Of PI_Currency) = DLCurrency.GetData()

        ' Filter values
        If (searchText <> "") Then
            ' Runs only when searchText is non-empty; in VB, Nothing <> "" is False, so Nothing
            ' also skips the filter. A row matches when its lowercased description or any of its
            ' three lowercased codes contains searchText.
            iqCurrency = (From a In iqCurrency _
                         Where a.Description.ToLower().Contains(searchText) Or _
                                 a.Code_PI.ToLower().Contains(searchText) Or _
                                 a.Code_ERP.ToLower().Contains(searchText) Or _
                                 a.Code_INT.ToLower().Contains(searchText) _
                        Select a)
        End If

        ' Sort values
        Dim retValue As List(Of BLCurrency)
        ' Sorting must equal one of these strings exactly, for example "dbPICode ASC". Any other
        ' value, including Nothing or different casing, falls to Case Else and orders by
        ' CreationDate newest first.
        Select Case Sorting
            Case "dbDescription DESC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Description Descending)
            Case "dbDescription ASC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Description Ascending)
            Case "dbPICode DESC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_PI Descending)
            Case "dbPICode ASC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_PI)
            Case "dbERPCode DESC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_ERP Descending)
            Case "dbERPCode ASC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_ERP)
            Case "dbINTCode DESC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_INT Descending)
            Case "dbINTCode ASC"
                iqCurrency = (From a In iqCurrency Select a Order By a.Code_INT)
            Case Else
                iqCurrency = (From a In iqCurrency Select a Order By a.CreationDate Descending)
        End Select

        ' Return paged values
        retValue = GetReadOnlyData(iqCurrency).ToList()
        ' Counts the filtered, sorted rows after loading them all into memory, which is why paging
        ' below happens in memory.
        recordCount = retValue.Count
        ' Skip uses pageIndex directly as a row offset and does not multiply it by pageSize. For
        ' example, pageIndex 20 with pageSize 10 returns rows 21 to 30, while pageIndex 2 with
        ' pageSize 10 returns rows 3 to 12.
        retValue = (From a In retValue Select a).Skip(pageIndex).Take(pageSize).ToList()
        Return retValue
    End Function

    ''' <summary>
    ''' Loads every currency row with all mapped fields, with no filter or order applied here.
    ''' </summary>
    Public Shared Function GetCurrency() As List(Of BLCurrency)
        Return GetData(DLCurrency.GetData)
    End Function

    ''' <summary>
    ''' Filters by ID before mapping. The result is an empty list when no row has pID.
    ''' </summary>
    Public Shared Function GetCurrency(ByVal pID As Long) As List(Of BLCurrency)
        Return GetData((From a In DLCurrency.GetData _
                                        Where a.ID = pID Select a)).ToList()
    End Function

    ''' <summary>
    ''' Returns the value from DLCurrency.InsertData on success. When CheckDuplicate returns a
    ''' non-empty key, the function ends without Return, so the caller gets 0 and messageKey keeps
    ''' that key.
    ''' </summary>
    Public Shared Function InsertCurrency(ByVal pData As BLCurrency, ByRef messageKey As String) As Long
        Dim dbData As New PI_Currency
        messageKey = CheckDuplicate(pData.dbPICode, pData.dbERPCode, pData.dbINTCode, pData.dbID)
        If (messageKey = String.Empty) Then
            dbData.Code_PI = pData.dbPICode
            dbData.Code_ERP = pData.dbERPCode
            dbData.Code_INT = pData.dbINTCode
            dbData.Description = pData.dbDescription
            dbData.Decimals = pData.dbDecimals
            dbData.Euro_Zone = pData.dbEuroZone
            dbData.Active = pData.dbActive
            dbData.CreatorUserID = pData.dbCreatorId
            ' Creator and creation date come from the caller unchanged. An unset dbCreatedDate is
            ' DateTime.MinValue.
            dbData.CreationDate = pData.dbCreatedDate

            ' messageKey is set to "Added" before InsertData runs, so the key is already "Added"
            ' if that call throws.
            messageKey = "Added"
            Return DLCurrency.InsertData(dbData)
        End If
    End Function

    ''' <summary>
    ''' Builds a fresh PI_Currency rather than loading the existing row, so creator fields are left
    ''' at their defaults on the object sent to UpdateData. A duplicate gives 0 and the duplicate
    ''' key, as in InsertCurrency.
    ''' </summary>
    Public Shared Function UpdateCurrency(ByVal pData As BLCurrency, ByRef messageKey As String) As Long
        Dim dbData As New PI_Currency
        messageKey = CheckDuplicate(pData.dbPICode, pData.dbERPCode, pData.dbINTCode, pData.dbID)
        If (messageKey = String.Empty) Then
            dbData.Code_PI = pData.dbPICode
            dbData.Code_ERP = pData.dbERPCode
            dbData.Code_INT = pData.dbINTCode
            dbData.Description = pData.dbDescription
            dbData.Decimals = pData.dbDecimals
            dbData.Euro_Zone = pData.dbEuroZone
            dbData.Active = pData.dbActive
            ' The ID is what ties this detached object to the stored row, and CheckDuplicate above
            ' also receives it.
            dbData.ID = pData.dbID
            dbData.ModifierUserID = pData.dbModifierId
            dbData.ModifiedDate = pData.dbModifiedDate

            messageKey = "Updated"
            Return DLCurrency.UpdateData(dbData)
        End If
    End Function
    ''' <summary>
    ''' Empty string means no conflict. Any other string is a message key that Insert and Update
    ''' hand back to the caller unchanged.
    ''' </summary>
    Private Shared Function CheckDuplicate(ByVal PICode As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal ID As Long) As String
        Return DLCurrency.CheckDuplicate(PICode, ERPCode, INTCode, ID)
    End Function

    ''' <summary>
    ''' Returns 0 when dependent rows exist. Otherwise it passes on the result of
    ''' DLCurrency.DeleteCurrency, so a 0 from that call looks the same to the caller.
    ''' </summary>
    Public Shared Function DeleteCurrency(ByVal CurrencyID As Long) As Long
        'Check dependency, then delete
        Dim ret As Long
        If DLCurrency.CheckDependency(CurrencyID) > 0 Then
            ret = 0
        Else
            ret = DLCurrency.DeleteCurrency(CurrencyID)
        End If
        Return ret
    End Function

    Public Function GetCurrencyByDescription(ByVal searchText As String) As List(Of BLCurrency)
        ' Queries a BrareVio context directly instead of going through DLCurrency like the other
        ' methods.
        Dim _db As New BrareVio()

        ' Looks for exact, case-insensitive equality rather than substring matching. Only
        ' searchText is trimmed, not the columns. searchText must not be Nothing, because calling
        ' ToLower on it would throw.
        Return GetData((From a In _db.PI_Currencies Where (a.Description.ToLower = searchText.ToLower.Trim) _
            Or (a.Code_PI.ToLower = searchText.ToLower.Trim) Or (a.Code_ERP.ToLower = searchText.ToLower.Trim) Or _
             (a.Code_INT.ToLower = searchText.ToLower.Trim) Select a)).ToList()
    End Function

#End Region

End Class
