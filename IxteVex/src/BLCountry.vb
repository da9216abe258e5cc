' Maps country rows from the data layer into serializable BLCountry objects and back, and also
' serves plain district and county lookups. Inserts and updates run CheckDuplicationForCountry
' first. The ByRef messageKey then carries either that check's key or a success key back to the
' caller. Read methods project DormeVelMastCountry rows into BLCountry, and the paging methods
' share GetReadOnlyData for that projection. The two GetPagingCountry overloads filter
' differently: one takes a dynamic LINQ predicate over BLCountry property names, the other takes a
' search text and a fixed set of sort keys.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic.Core
Imports BralaVex

''' <summary>
''' Represents a Country objects
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLCountry
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Assigned here only through the Integer setter, so widening on set and CInt on get give the
    ''' value back unchanged.
    ''' </summary>
    Private _dbCountryId As Long

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCountryId As Integer
        Get
            Return CInt(_dbCountryId)
        End Get
        Set(value As Integer)
            _dbCountryId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription As String


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbPICode As String

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbERPCode As String

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbINTCode As String

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbActive As Boolean

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatorId As Integer

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatedDate As Date

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifierId As Nullable(Of Integer)

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedDate As Nullable(Of Date)

#End Region

#Region "GetAllCountrys Method"

    ''' <summary>
    ''' Only id and description are filled; codes and Active keep their default values in the
    ''' returned objects.
    ''' </summary>
    Public Function GetAllCountrys() As List(Of BLCountry)
        Return (From a In DLCountry.GetAllCountrys _
               Select New BLCountry With {.dbCountryId = a.CountryId, .dbDescription = a.Description}).ToList()
    End Function
#End Region

#Region "GetListDistrict"
    Public Function GetAllDistrict() As List(Of BLDistrict)
        Return (From a In (New DLDistrict()).GetAllDistricts()
               Select New BLDistrict With {
               .dbDistrictID = a.ID,
               .dbDescription = a.Description}).ToList()
    End Function
#End Region

#Region "GetAllCounty"
    ''' <summary>
    ''' Returns only counties whose ID_District equals the argument, so an unknown district id gives
    ''' an empty list.
    ''' </summary>
    Public Function GetAllCounty(ID_District As Long) As List(Of BLCounty)
        Return (From a In (New DLCounty()).GetAllCounties
               Where a.ID_District = ID_District
               Select New BLCounty With {
               .dbCountyID = a.ID,
               .dbDescription = a.Description
               }).ToList()
    End Function
#End Region

#Region "InsertCountry Method"
    ''' <summary>
    ''' Returns the data layer's insert result only when the duplicate check yields an empty key.
    ''' Otherwise messageKey keeps the check's key, and because no Return runs on that path the
    ''' function yields 0, the default for Long.
    ''' </summary>
    Public Function InsertCountry(entity As BLCountry, ByRef messageKey As String) As Long
        Dim dbCountry As New DormeVelMastCountry()
        ' The entity's own id is passed together with the three codes, and the result decides
        ' whether anything is written.
        messageKey = CheckDuplicationForCountry(entity.dbPICode, entity.dbERPCode, entity.dbINTCode, entity.dbCountryId)
        If messageKey = String.Empty Then
            dbCountry.CountryId = entity.dbCountryId
            dbCountry.Description = entity.dbDescription
            dbCountry.Code_PI = entity.dbPICode
            dbCountry.Code_ERP = entity.dbERPCode
            dbCountry.Code_INT = entity.dbINTCode
            dbCountry.Active = entity.dbActive
            dbCountry.CreatorUserID = entity.dbCreatorId
            dbCountry.CreationDate = entity.dbCreatedDate
            messageKey = "Added"
            Return DLCountry.InsertCountry(dbCountry)
        End If
    End Function
#End Region

#Region "UpdateCountry Method"
    ''' <summary>
    ''' Follows the same contract as InsertCountry but fills the modifier fields instead of the
    ''' creator fields, reports "Updated" on success and returns 0 when the check returns a key.
    ''' </summary>
    Public Function UpdateCountry(entity As BLCountry, ByRef messageKey As String) As Long
        Dim dbCountry As New DormeVelMastCountry()
        messageKey = CheckDuplicationForCountry(entity.dbPICode, entity.dbERPCode, entity.dbINTCode, entity.dbCountryId)
        If messageKey = String.Empty Then
            dbCountry.CountryId = entity.dbCountryId
            dbCountry.Description = entity.dbDescription
            dbCountry.Code_PI = entity.dbPICode
            dbCountry.Code_ERP = entity.dbERPCode
            dbCountry.Code_INT = entity.dbINTCode
            dbCountry.Active = entity.dbActive
            dbCountry.ModifierUserID = entity.dbModifierId
            dbCountry.ModifiedDate = entity.dbModifiedDate
            messageKey = "Updated"
            Return DLCountry.UpdateCountry(dbCountry)
        End If
    End Function
#End Region

#Region "GetCountry Method"
    ''' <summary>
    ''' Active is nullable on the row; GetValueOrDefault(False) turns a null into False. Creator and
    ''' modifier fields are not mapped into the result.
    ''' </summary>
    Public Function GetCountry(CountryId As Long) As List(Of BLCountry)
        Return (From a As DormeVelMastCountry In DLCountry.GetCountry(CountryId)
                Select New BLCountry With {
                .dbCountryId = a.CountryId,
                .dbDescription = a.Description,
                .dbPICode = a.Code_PI,
                .dbERPCode = a.Code_ERP,
                .dbINTCode = a.Code_INT,
                .dbActive = a.Active.GetValueOrDefault(False)}).ToList()
    End Function
#End Region

#Region "DeleteCountry Method"
    ''' <summary>
    ''' The data layer's result string is passed through unchanged for the caller to interpret.
    ''' </summary>
    Public Function DeleteCountry(CountryId As Long) As String
        Return DLCountry.DeleteCountry(CountryId)
    End Function
#End Region

#Region "FilterCountry Method"
    ''' <summary>
    ''' Only id and description are mapped, as in GetAllCountrys.
    ''' </summary>
    Public Function FilterCountry(description As String) As List(Of BLCountry)
        Return (From a As DormeVelMastCountry In DLCountry.FilterCountry(description)
                Select New BLCountry With {
                .dbCountryId = a.CountryId,
                .dbDescription = a.Description}).ToList
    End Function
#End Region

#Region "CheckDuplicationForCountry Method"
    Public Function CheckDuplicationForCountry(PICode As String, ERPCode As String, INTCode As String, countryId As Integer) As String
        Return (DLCountry.CheckDuplicationForCountry(PICode, ERPCode, INTCode, countryId))
    End Function

#End Region

#Region "GetReadOnlyCountry Method"
    ''' <summary>
    ''' Returns an IQueryable without materializing it, so callers can chain Where, Skip and Take
    ''' before ToList. Because the dynamic filter in GetPagingCountry runs on this projection, a
    ''' filterCondition string must use these property names, such as dbPICode or dbActive.
    ''' </summary>
    Private Function GetReadOnlyData(iqCountry As IQueryable(Of DormeVelMastCountry)) As IQueryable(Of BLCountry)
        Return (From a As DormeVelMastCountry In iqCountry
                Select New BLCountry With {
                .dbCountryId = a.CountryId,
                .dbDescription = a.Description,
                .dbERPCode = a.Code_ERP,
                .dbPICode = a.Code_PI,
                .dbINTCode = a.Code_INT,
                .dbActive = a.Active.GetValueOrDefault(False)})
    End Function

#End Region

#Region "GetPagingCountry Method"
    Public Function GetPagingCountry(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCountry)
        recordCount = DLCountry.GetAllCountrys.Count()
        Dim objs As List(Of BLCountry)
        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
        ' to 30.
        Dim retVal As Integer = pageIndex * pageSize
        ' With no filter the raw rows are paged before projection, and recordCount is the total
        ' row count.
        If filterCondition = String.Empty Then
            objs = GetReadOnlyData(DLCountry.GetAllCountrys.Skip(retVal).Take(pageSize)).ToList
            recordCount = DLCountry.GetAllCountrys.Count()
        Else
            ' Where(String) comes from System.Linq.Dynamic.Core and parses filterCondition at
            ' runtime. Here recordCount becomes the number of rows matching the filter rather than
            ' the table total.
            objs = GetReadOnlyData(DLCountry.GetAllCountrys()).Where(filterCondition).Skip(retVal).Take(pageSize).ToList
            recordCount = GetReadOnlyData(DLCountry.GetAllCountrys()).Where(filterCondition).Count()
        End If
        Return objs
    End Function

    ''' <summary>
    ''' Searches with a text instead of a predicate, sorts by a named key, and pages the sorted
    ''' result in memory.
    ''' </summary>
    Public Function GetPagingCountry(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Description As String, Sorting As String) As List(Of BLCountry)
        Dim query = DLCountry.GetAllCountrys
        ' VB compares Nothing as equal to an empty string, so a null Description also skips
        ' filtering. A row matches when any of the four columns contains the text, ignoring case.
        If Description <> String.Empty Then
            query = (From a In query
                    Where a.Description.ToLower().Contains(Description.ToLower()) _
                    Or a.Code_PI.ToLower().Contains(Description.ToLower()) _
                    Or a.Code_ERP.ToLower().Contains(Description.ToLower()) _
                    Or a.Code_INT.ToLower().Contains(Description.ToLower()))
        End If

        ' Sorting must match one of eight exact strings, such as "dbERPCode ASC". Any other value,
        ' including an empty one, sorts by CreationDate with the newest first.
        Select Case Sorting
            Case "dbPICode DESC"
                query = (From a In query
                Order By a.Code_PI Descending)
            Case "dbPICode ASC"
                query = (From a In query
                                Order By a.Code_PI)

            Case "dbERPCode DESC"
                query = (From a In query
                Order By a.Code_ERP Descending)
            Case "dbERPCode ASC"
                query = (From a In query
                Order By a.Code_ERP)

            Case "dbINTCode DESC"
                query = (From a In query
                Order By a.Code_INT Descending)
            Case "dbINTCode ASC"
                query = (From a In query
                Order By a.Code_INT)

            Case "dbDescription DESC"
                query = (From a In query
                Order By a.Description Descending)
            Case "dbDescription ASC"
                query = (From a In query
                Order By a.Description)

            Case Else
                query = (From a In query
                Order By a.CreationDate Descending)
        End Select

        ' The whole filtered and sorted set is loaded first, so recordCount is the full match
        ' count and paging happens in memory. For example, 57 matches with pageIndex 5 and
        ' pageSize 10 skips 50 and returns 7 rows, with recordCount set to 57.
        Dim objs As List(Of BLCountry) = GetReadOnlyData(query).ToList()
        recordCount = objs.Count


        Return (objs.Skip(pageIndex * pageSize).Take(pageSize).ToList())
    End Function

#End Region

#Region "GetCountryByCountry Method"
    ''' <summary>
    ''' Matches the full description ignoring case, but only the argument is trimmed, not the stored
    ''' value. Returns Nothing when no row matches.
    ''' </summary>
    Public Function GetCountryByCountry(country As String) As BLCountry
        Dim db = New BrareVio
        Dim countryQuery = From a In db.DormeVelMastCountries Where a.Description.ToLower() = country.ToLower().Trim Select New BLCountry With {.dbCountryId = a.CountryId, .dbDescription = a.Description}
        Return countryQuery.FirstOrDefault
    End Function

    ''' <summary>
    ''' A null or empty description returns Nothing, which is 0 for Long. A description that matches
    ''' no row also gives 0, the default that FirstOrDefault yields for the id.
    ''' </summary>
    Public Function GetCountryByDescription(description As String) As Long
        Dim db As New BrareVio()
        If Not String.IsNullOrEmpty(description) Then
            Dim countryId = (From a In db.DormeVelMastCountries
                             Where a.Description.ToLower() = description.ToLower().Trim
                             Select cId = a.CountryId).FirstOrDefault
            Return countryId
        Else
            Return Nothing
        End If
    End Function
#End Region

End Class
