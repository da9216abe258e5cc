' Holds a district record for serialization and connects callers to the DLDistrict data layer,
' turning PI_District rows into BLDistrict objects. Reads project only the columns each caller
' needs, so fields that are not selected stay at their defaults. SaveDistrict first asks the data
' layer for a duplicate count, then inserts or updates depending on whether the ID is zero, and
' reports which happened through messageKey. GetPagingDistrict loads either every district or
' those matching a description, adds country names, sorts in memory and then cuts out one page.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Expressions

<DataContract()> _
Public Class BLDistrict
    Inherits BaseBusiness


#Region "Constructor"

    Public Sub New()

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The setter only accepts an Integer, so the Int64 backing field always holds a value that
    ''' fits back into the Integer getter.
    ''' </summary>
    <DataMember()> _
    Public Property dbDistrictID() As Integer
        Get
            Return _dbDistrictID
        End Get
        Set(ByVal value As Integer)
            _dbDistrictID = value
        End Set
    End Property
    Private _dbDistrictID As Int64
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    Private _dbDescription As String
    <DataMember()> _
    Public Property dbCreationDate() As Date
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date)
            _dbCreationDate = value
        End Set
    End Property
    Private _dbCreationDate As DateTime
    <DataMember()> _
    Public Property dbCreatorUserID() As Integer
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property
    Private _dbCreatorUserID As Int64
    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property
    Private _dbModifiedUserId As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property
    Private _dbModifiedDate As Nullable(Of Date)
    <DataMember()> _
    Public Property dbCountryId_DormeVelMastCountry() As Nullable(Of Integer)
        Get
            Return _dbCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCountryId_DormeVelMastCountry = value
        End Set
    End Property
    Private _dbCountryId_DormeVelMastCountry As Nullable(Of Integer)

    ''' <summary>
    ''' Has no matching column on PI_District; only GetReadOnlyData fills it, so other reads leave
    ''' it Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property CountryName() As String
        Get
            Return _CountryName
        End Get
        Set(ByVal value As String)
            _CountryName = value
        End Set
    End Property
    Private _CountryName As String

#End Region

    ''' <summary>
    ''' Only ID and Description are projected, so the country ID and the audit fields come back
    ''' empty.
    ''' </summary>
    Public Function GetAllDistricts() As List(Of BLDistrict)
        Dim objData As New DLDistrict
        Dim qDistrict As IQueryable(Of PI_District) = objData.GetAllDistricts()
        Return (From a In qDistrict Select New BLDistrict With {.dbDistrictID = a.ID, .dbDescription = a.Description}).ToList
    End Function

    ''' <summary>
    ''' messageKey ends up as "Added", "Updated" or "Duplicated"; on a duplicate nothing is saved
    ''' and the default Int64 value 0 is returned.
    ''' </summary>
    Public Function SaveDistrict(ByVal entity As BLDistrict, ByRef messageKey As String) As Int64
        Dim dataObeController As New DLDistrict
        Dim objdistrict As New PI_District
        Dim districtId As Int64


        ' A Nothing country ID is passed as 0, and any nonzero count blocks the save.
        Dim DupCount As Integer = CheckDuplicationForDistrict(entity.dbDescription, entity.dbDistrictID, entity.dbCountryId_DormeVelMastCountry.GetValueOrDefault())

        If DupCount = 0 Then
            ' The generic mapping runs before the branch below, so the explicit assignments in
            ' each branch override whatever it copied.
            BaseBusiness.MapToLinqEntity(entity, objdistrict)
            ' An ID of 0 marks a new record, so only inserts stamp creator data and only updates
            ' stamp modifier data.
            If entity.dbDistrictID = 0 Then
                messageKey = "Added"
                objdistrict.CreatorUserID = entity.dbCreatorUserID
                ' The timestamp is taken from the server clock with Now, not from the entity.
                objdistrict.CreationDate = Now
                objdistrict.Description = entity.dbDescription
                objdistrict.CountryId_DormeVelMastCountry = entity.dbCountryId_DormeVelMastCountry
                districtId = dataObeController.Insertdistrict(objdistrict)
            Else
                messageKey = "Updated"
                objdistrict.ID = entity.dbDistrictID
                objdistrict.ModifiedUserID = entity.dbModifiedUserId
                objdistrict.ModifiedDate = Now
                objdistrict.Description = entity.dbDescription
                objdistrict.CountryId_DormeVelMastCountry = entity.dbCountryId_DormeVelMastCountry
                districtId = dataObeController.UpdateDistrict(objdistrict)
            End If
        Else
            messageKey = "Duplicated"
        End If
        Return districtId

    End Function

    Public Function GetDistrict(ByVal DistrictID As Long) As BLDistrict
        Dim objData As New DLDistrict
        Dim qdistrict As IQueryable(Of PI_District) = objData.GetDistrict(DistrictID)
        ' FirstOrDefault yields Nothing when no row matches the ID.
        Return (From a In qdistrict Select New BLDistrict With {.dbDistrictID = a.ID, .dbDescription = a.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry}).FirstOrDefault

    End Function

    ''' <summary>
    ''' Assigning to the function name sets its return value to the data layer's result.
    ''' </summary>
    Public Function DeleteDistrict(ByVal DistrictID As Long) As Long
        Dim dl As New DLDistrict
        DeleteDistrict = dl.DeleteDistrict(DistrictID)
    End Function

    Public Function FilterDistrict(ByVal description As String) As List(Of BLDistrict)
        Dim objData As New DLDistrict
        Dim qDistrict As IQueryable(Of PI_District) = objData.FilterDistrict(description)
        Return (From a In qDistrict Select New BLDistrict With {.dbDistrictID = a.ID, .dbDescription = a.Description}).ToList

    End Function

    ''' <summary>
    ''' Returns the data layer's count unchanged, and SaveDistrict treats zero as unique.
    ''' </summary>
    Public Function CheckDuplicationForDistrict(ByVal description As String, ByVal DistrictID As Int32, ByVal CountryCode As Integer) As Integer
        Dim DLDistrict As New DLDistrict
        CheckDuplicationForDistrict = DLDistrict.CheckDuplicationForDistrict(description, DistrictID, CountryCode)
    End Function

    ''' <summary>
    ''' The projection calls GetCountryName for each row, so every district triggers its own country
    ''' lookup when the query is enumerated.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqdistrict As IQueryable(Of PI_District)) As IQueryable(Of BLDistrict)
        Return (From a In iqdistrict Select New BLDistrict With {.dbDistrictID = a.ID, .dbDescription = a.Description _
                                                                    , .CountryName = GetCountryName(a.CountryId_DormeVelMastCountry)})
    End Function

    Function GetCountryName(countryID As Nullable(Of Integer)) As String

        Dim countryData As New BLCountry
        ' A district with no country gets an empty name instead of a lookup.
        If Not IsNothing(countryID) Then
            Return countryData.GetCountry(countryID).FirstOrDefault.dbDescription

        Else
            Return String.Empty
        End If

    End Function


    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21 to
    ''' 30, while recordCount receives the total before paging so the caller can size its pager.
    ''' </summary>
    Public Function GetPagingDistrict(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLDistrict)

        Dim dbo As New DLDistrict
        Dim list As List(Of BLDistrict)


        Dim qdistrict As IQueryable(Of PI_District) = dbo.GetAllDistricts()
        recordCount = qdistrict.Count
        ' An empty description means no filter, and every district is listed.
        If Description = String.Empty Then
            list = GetReadOnlyData(dbo.GetAllDistricts).ToList
            recordCount = dbo.GetAllDistricts().Count

        Else
            list = GetReadOnlyData(dbo.FilterDistrict(Description)).ToList
            recordCount = GetReadOnlyData(dbo.FilterDistrict(Description)).Count

        End If

        ' Sorting must match one of these strings exactly; any other value, Nothing included,
        ' falls back to ascending order.
        Select Case Sorting
            Case "dbDescription DESC"
                list = (From a In list
                       Select a Order By a.dbDescription Descending).ToList
            Case "dbDescription ASC"
                list = (From a In list
                      Select a Order By a.dbDescription Ascending).ToList

            Case Else
                list = (From a In list
                     Select a Order By a.dbDescription Ascending).ToList
        End Select

        ' Paging happens after the full list has been loaded and sorted in memory, so the page
        ' boundaries follow the sorted order.
        Return list.Skip(pageIndex * pageSize).Take(pageSize).ToList

    End Function
End Class
