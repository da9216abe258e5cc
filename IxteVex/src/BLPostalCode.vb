' Bridges postal-code records between the data layer and callers as a serializable business object
' that both carries the values and exposes the operations on them. Inserts and updates copy the
' argument's fields into a new PI_PostalCode row and pass it to DLPostalCode. Reads take rows from
' DLPostalCode or from a BrareVio context and project them into new BLPostalCode or PostalcodeIpad
' instances, each filling a different subset of fields. The paging methods build one deferred
' IQueryable (filter, then sort, then Skip/Take), project only the page through GetReadOnlyData,
' and report a total count through a ByRef argument.
Imports BralaVex
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.Linq
Imports WELMERIA.Notifications
Imports TaskManager

''' <summary>
''' Under DataContract serialization only members marked DataMember travel, so dbCountryDescription
''' is filled by the list queries but is not serialized.
''' </summary>
<DataContract()> _
Public Class BLPostalCode
    Inherits BaseBusiness
#Region " Properties "

    Private _dbID As Long
    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Private _dbAddress As String
    <DataMember()> _
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property

    Private _dbCode As String
    <DataMember()> _
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property

    Private _dbLocality As String
    <DataMember()> _
    Public Property dbLocality() As String
        Get
            Return _dbLocality
        End Get
        Set(ByVal value As String)
            _dbLocality = value
        End Set
    End Property

    ''' <summary>
    ''' The district, county and region ids are nullable, and together with their descriptions they
    ''' are filled only by GetPostalCodeById and GetReadOnlyData; the other readers leave them
    ''' Nothing.
    ''' </summary>
    Private _dbDistrito_Id As Long?
    <DataMember()> _
    Public Property dbDistrito_Id() As Long?
        Get
            Return _dbDistrito_Id
        End Get
        Set(ByVal value As Long?)
            _dbDistrito_Id = value
        End Set
    End Property

    Private _dbCounty_Id As Long?
    <DataMember()> _
    Public Property dbCounty_Id() As Long?
        Get
            Return _dbCounty_Id
        End Get
        Set(ByVal value As Long?)
            _dbCounty_Id = value
        End Set
    End Property

    Private _dbRegion_Id As Long?
    <DataMember()> _
    Public Property dbRegion_Id() As Long?
        Get
            Return _dbRegion_Id
        End Get
        Set(ByVal value As Long?)
            _dbRegion_Id = value
        End Set
    End Property

    Private _dbDistrito As String
    <DataMember()> _
    Public Property dbDistrito() As String
        Get
            Return _dbDistrito
        End Get
        Set(ByVal value As String)
            _dbDistrito = value
        End Set
    End Property

    Private _dbCounty As String
    <DataMember()> _
    Public Property dbCounty() As String
        Get
            Return _dbCounty
        End Get
        Set(ByVal value As String)
            _dbCounty = value
        End Set
    End Property

    Private _dbRegion As String
    <DataMember()> _
    Public Property dbRegion() As String
        Get
            Return _dbRegion
        End Get
        Set(ByVal value As String)
            _dbRegion = value
        End Set
    End Property

    Private _dbCountryId_DormeVelMastCountry As Long?
    <DataMember()> _
    Public Property dbCountryId_DormeVelMastCountry() As Long?
        Get
            Return _dbCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Long?)
            _dbCountryId_DormeVelMastCountry = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike its neighbours this property has no DataMember attribute, so it is dropped when the
    ''' object is serialized through its data contract.
    ''' </summary>
    Private _dbCountryDescription As String
    Public Property dbCountryDescription() As String
        Get
            Return _dbCountryDescription
        End Get
        Set(ByVal value As String)
            _dbCountryDescription = value
        End Set
    End Property
#End Region

#Region " Catalog Audit properties "

    ''' <summary>
    ''' InsertPostalCode reads only dbCreateUserId and UpdatePostalCode reads only dbModifiedUserId;
    ''' neither copies the two date properties, and no reader here fills any audit property.
    ''' </summary>
    Private _dbCreateUserId As Integer
    <DataMember()> _
    Public Property dbCreateUserId() As Integer
        Get
            Return Me._dbCreateUserId
        End Get
        Set(ByVal value As Integer)
            Me._dbCreateUserId = value
        End Set
    End Property

    Private _dbCreationDate As Date
    <DataMember()> _
    Public Property dbCreationDate() As Date
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal value As Date)
            Me._dbCreationDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Integer
    <DataMember()> _
    Public Property dbModifiedUserId() As Integer
        Get
            Return Me._dbModifiedUserId
        End Get
        Set(ByVal value As Integer)
            Me._dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Date
    <DataMember()> _
    Public Property dbModifiedDate() As Date
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As Date)
            Me._dbModifiedDate = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' user define for insert postal code
    ''' </summary>
    Public Function InsertPostalCode(ByVal ParamPostalcode As BLPostalCode) As Int64
        ' The row is built from the parameter rather than from Me, so the instance used to make
        ' the call contributes nothing; the ID is copied as well.
        Dim dbpostalcode As New PI_PostalCode
        With dbpostalcode
            .ID = ParamPostalcode.dbID
            .Code = ParamPostalcode.dbCode
            .Locality = ParamPostalcode.dbLocality
            .CountryId_DormeVelMastCountry = CType(ParamPostalcode.dbCountryId_DormeVelMastCountry, Integer?)
            .CreatorUserId = ParamPostalcode.dbCreateUserId
            ' Only the county id is written; the district, address and the county, district and
            ' region descriptions are not part of the saved row.
            .ID_PI_County = ParamPostalcode.dbCounty_Id
            .RegionId_DormeVelMastRegions = CType(ParamPostalcode.dbRegion_Id, Integer?)
        End With
        ' The Int64 result is whatever DLPostalCode.InsertPostalCode returns and is passed through
        ' unchanged.
        Return DLPostalCode.InsertPostalCode(dbpostalcode)
    End Function

    ''' <summary>
    ''' user define for update postal code
    ''' </summary>
    Public Function UpdatePostalCode(ByVal ParamPostalcode As BLPostalCode) As Int64
        ' Mirrors InsertPostalCode field for field, except that ModifierUserId is set in place of
        ' CreatorUserId.
        Dim dbpostalcode As New PI_PostalCode
        With dbpostalcode
            .ID = ParamPostalcode.dbID
            .Code = ParamPostalcode.dbCode
            .Locality = ParamPostalcode.dbLocality
            .CountryId_DormeVelMastCountry = CType(ParamPostalcode.dbCountryId_DormeVelMastCountry, Integer?)
            .ModifierUserId = ParamPostalcode.dbModifiedUserId
            .ID_PI_County = ParamPostalcode.dbCounty_Id
            .RegionId_DormeVelMastRegions = CType(ParamPostalcode.dbRegion_Id, Integer?)
        End With
        Return DLPostalCode.UpdatePostalCode(dbpostalcode)
    End Function

    ''' <summary>
    ''' user define for Delete postal code
    ''' </summary>
    Public Shared Function DeletesPostalCode(ByVal ParamId As Long) As String
        ' Shared, so callers can delete by id without creating a BLPostalCode; the returned string
        ' comes straight from DLPostalCode.
        Return DLPostalCode.DeletePostalCode(ParamId)
    End Function

    ''' <summary>
    ''' user define for list of postal code
    ''' </summary>
    Public Function GetAllPostalCode() As List(Of BLPostalCode)
        ' This projection fills the ID, code, locality, country id, country description and region
        ' id; county, district and region descriptions stay Nothing.
        Return (From a In DLPostalCode.GetAllPostalCode() Select New BLPostalCode With {.dbID = a.ID, .dbCode = a.Code, .dbLocality = a.Locality, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbRegion_Id = a.RegionId_DormeVelMastRegions}).ToList
    End Function
    ''' <summary>
    ''' user Define For List Of Postalcode
    ''' </summary>
    Public Function GetAllPostalCode(ByVal Code As String) As List(Of BLPostalCode)
        ' Matches Code by exact equality and projects the same fields as the parameterless
        ' overload, so more than one row is returned when codes repeat.
        Return (From a In DLPostalCode.GetAllPostalCode() Where a.Code = Code Select New BLPostalCode With {.dbID = a.ID, .dbCode = a.Code, .dbLocality = a.Locality, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbRegion_Id = a.RegionId_DormeVelMastRegions}).ToList
    End Function

    ''' <summary>
    ''' get list of postal code for countryid
    ''' </summary>
    Public Function GetAllPostalCodeByCountryId(ByVal ID_Country As Nullable(Of Int32)) As List(Of BLPostalCode)
        ' When ID_Country is Nothing the country filter is skipped and every postal code is
        ' returned; with ID_Country = 5 only rows whose country id equals 5 remain.
        Return (From a In If(ID_Country IsNot Nothing, DLPostalCode.GetAllPostalCode().Where(Function(a) a.CountryId_DormeVelMastCountry = ID_Country), DLPostalCode.GetAllPostalCode()) Select New BLPostalCode With {.dbID = a.ID, .dbCode = a.Code, .dbLocality = a.Locality, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbRegion_Id = a.RegionId_DormeVelMastRegions}).ToList
    End Function

    ''' <summary>
    ''' user define For Get PostalCode By ID
    ''' </summary>
    Public Function GetPostalCodeById(ByVal ParamID As Integer) As BLPostalCode
        ' This is the only single-row reader that also fills county, district and region ids and
        ' descriptions; FirstOrDefault yields Nothing when no row has ParamID.
        Return (From a In DLPostalCode.GetAllPostalCode() Where a.ID = ParamID Select New BLPostalCode With {.dbID = a.ID, .dbCode = a.Code, .dbLocality = a.Locality, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbCounty_Id = a.ID_PI_County, .dbDistrito_Id = a.PI_County.ID_District, .dbCounty = a.PI_County.Description, .dbDistrito = a.PI_County.PI_District.Description, .dbRegion_Id = a.RegionId_DormeVelMastRegions, .dbRegion = a.DormeVelMastRegion.Description}).FirstOrDefault
    End Function

    Public Function FilterPostalCode(ByVal code As String) As List(Of BLPostalCode)

        ' How code is matched is decided by DLPostalCode.FilterPostalCode; this method only
        ' projects its rows with the same fields as GetAllPostalCode.
        Return (From a In DLPostalCode.FilterPostalCode(code) Select New BLPostalCode With {.dbID = a.ID, .dbCode = a.Code, .dbLocality = a.Locality, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbRegion_Id = a.RegionId_DormeVelMastRegions}).ToList

    End Function

    Public Shared Function CheckDuplicationForPostalCodeCode(ByVal Code As String, ByVal locality As String, ByVal ID As Integer) As Integer
        ' Code, locality and ID are forwarded unchanged, and the integer returned is whatever
        ' DLPostalCode.CheckDuplicationForPostalCode computes.
        Return DLPostalCode.CheckDuplicationForPostalCode(Code, locality, ID)

    End Function

    ''' <summary>
    ''' Re-projects business objects, keeping only ID, locality, code and address; the result
    ''' remains a deferred query until enumerated.
    ''' </summary>
    Private Shared Function GetDataDropDown(ByVal iqPostalCode As IQueryable(Of BLPostalCode)) As IQueryable(Of BLPostalCode)
        Dim dbDataContext As New Data.BrareVio
        Return From a In iqPostalCode _
                Select New BLPostalCode With {.dbID = a.dbID, .dbLocality = a.dbLocality, .dbCode = a.dbCode, .dbAddress = a.dbAddress}
    End Function

    ''' <summary>
    ''' Shared projection used by all three paging methods; because they pass an already paged
    ''' query, the navigation lookups run only for the rows of the page.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqPostalCode As IQueryable(Of PI_PostalCode)) As IQueryable(Of BLPostalCode)
        Dim dbDataContext As New Data.BrareVio
        Return From a In iqPostalCode _
                            Select New BLPostalCode With {.dbID = a.ID, .dbLocality = a.Locality, .dbCode = a.Code, .dbCounty_Id = a.ID_PI_County, .dbDistrito_Id = a.PI_County.ID_District, .dbCounty = a.PI_County.Description, .dbDistrito = a.PI_County.PI_District.Description, .dbCountryDescription = a.DormeVelMastCountry.Description, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbRegion_Id = a.RegionId_DormeVelMastRegions, .dbRegion = a.DormeVelMastRegion.Description}
    End Function

    Public Shared Function GetPagingPostalCode(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLPostalCode)
        recordCount = (From a In DLPostalCode.GetAllPostalCode()).Count
        Dim iqPostalCode As IQueryable(Of PI_PostalCode) = DLPostalCode.GetAllPostalCode()
        ' In VB a Nothing string compares equal to String.Empty, so Nothing also skips the filter;
        ' columns are lowered but filterCondition is used as passed, so callers must supply it in
        ' lower case for letters to match.
        If filterCondition <> String.Empty Then
            iqPostalCode = (From a In iqPostalCode Where (a.Code.ToLower.Contains(filterCondition) _
                                                      Or a.Locality.ToLower.Contains(filterCondition) _
                                                      Or a.DormeVelMastCountry.Description.ToLower.Contains(filterCondition) _
                                                      Or a.PI_County.Description.ToLower.Contains(filterCondition) _
                                                      Or a.DormeVelMastRegion.Description.ToLower.Contains(filterCondition)))

        End If
        ' Sorting must equal one of these strings exactly, case included; any other value, Nothing
        ' among them, falls to Case Else and orders by code ascending.
        Select Case Sorting
            Case "dbCode ASC"
                iqPostalCode = From a In iqPostalCode Order By a.Code Ascending
            Case "dbCode DESC"
                iqPostalCode = From a In iqPostalCode Order By a.Code Descending
            Case "dbLocality ASC"
                iqPostalCode = From a In iqPostalCode Order By a.Locality Ascending
            Case "dbLocality DESC"
                iqPostalCode = From a In iqPostalCode Order By a.Locality Descending
            Case "dbCountryDescription DESC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastCountry.Description Descending
            Case "dbCountryDescription ASC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastCountry.Description Ascending
            Case "dbCounty DESC"
                iqPostalCode = From a In iqPostalCode Order By a.PI_County.Description Descending
            Case "dbCounty ASC"
                iqPostalCode = From a In iqPostalCode Order By a.PI_County.Description Ascending
            Case "dbRegion DESC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastRegion.Description Descending
            Case "dbRegion ASC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastRegion.Description Ascending
            Case Else
                iqPostalCode = From a In iqPostalCode Order By a.Code
        End Select
        ' pageIndex is passed to Skip as a row offset, not a page number: pageIndex 20 with
        ' pageSize 10 returns rows 21 to 30 of the sorted, filtered set.
        Dim lstPostalCodes = GetReadOnlyData(iqPostalCode.Skip(pageIndex).Take(pageSize)).ToList
        ' Counted after filtering but before Skip/Take, so the pager gets the total number of
        ' matching rows rather than the page size.
        recordCount = iqPostalCode.Count
        Return lstPostalCodes
    End Function

    ''' <summary>
    ''' Left outer join from postal codes to the address repository: a code with three addresses
    ''' produces three rows, and a code with none produces one row whose dbAddress is Nothing.
    ''' </summary>
    Public Function GetAllDDPostalCode(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)
        Dim db As New BrareVio
        Dim PostalCode = db.PI_PostalCodes
        Dim PI_AddressRepository = db.PI_AddressRepositories
        Dim qr = (From PO In PostalCode
                  Group Join AP In PI_AddressRepository
                  On PO.ID Equals AP.PI_PostalCode
                  Into AddressRepository = Group
                  From AddressRepositoryInfo In AddressRepository.DefaultIfEmpty()
                  Select PO, _
                    AddressRepository, _
                    AddressRepositoryInfo).AsQueryable

        ' A Nothing or empty searchText keeps every joined row; otherwise only rows whose code
        ' contains the text remain.
        If Not (String.IsNullOrEmpty(searchText)) Then
            qr = qr.Where(Function(A) A.PO.Code.Contains(searchText))
        End If
        Dim query = (From a In qr
                    Select New PostalcodeIpad With {
                        .dbID = a.PO.ID,
                         .dbLocality = a.PO.Locality,
                         .dbCode = a.PO.Code,
                         .dbAddress = a.AddressRepositoryInfo.Address
                        })

        ' Taken before paging, so dataCount is the number of joined rows, which can exceed the
        ' number of distinct postal codes.
        dataCount = query.Count()

        ' existingRecordCount is the number of rows the caller already holds: 0 or less returns
        ' the first pageSize rows, while 20 with pageSize 10 returns rows 21 to 30. No Order By is
        ' applied, so the order across calls is whatever the database returns.
        If (existingRecordCount <= 0) Then
            query = query.Take(pageSize)
        Else
            query = query.Skip(existingRecordCount).Take(pageSize)
        End If
        Return query.ToList
    End Function

    ''' <summary>
    ''' Same search-count-page pattern over counties, reusing PostalcodeIpad with the county
    ''' description stored in dbCode.
    ''' </summary>
    Public Function GetAllDDCounty(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)
        Dim db As New BrareVio
        Dim County = db.PI_Counties
        Dim qr = (From PO In County
                  Select PO)
        If Not (String.IsNullOrEmpty(searchText)) Then
            qr = qr.Where(Function(A) A.Description.Contains(searchText))
        End If
        Dim query = (From a In qr
                    Select New PostalcodeIpad With {
                        .dbID = a.ID,
                         .dbCode = a.Description
                        })
        dataCount = query.Count()

        If (existingRecordCount <= 0) Then
            query = query.Take(pageSize)
        Else
            query = query.Skip(existingRecordCount).Take(pageSize)
        End If
        Return query.ToList
    End Function

    Public Shared Function GetPagingPostalCodeByCountryId(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterCondition As String, ByVal Sorting As String, ByVal Countryid As Long) As List(Of BLPostalCode)
        recordCount = (From a In DLPostalCode.GetAllPostalCode()).Count
        Dim iqPostalCode As IQueryable(Of PI_PostalCode) = (From a In DLPostalCode.GetAllPostalCode() Where a.CountryId_DormeVelMastCountry = Countryid Select a)

        ' The text search here does not include the region description, unlike
        ' GetPagingPostalCode.
        If filterCondition <> String.Empty Then
            iqPostalCode = (From a In iqPostalCode Where (a.Code.ToLower.Contains(filterCondition) _
                                                      Or a.Locality.ToLower.Contains(filterCondition) _
                                                      Or a.DormeVelMastCountry.Description.ToLower.Contains(filterCondition) _
                                                      Or a.PI_County.Description.ToLower.Contains(filterCondition)))

        End If

        ' There are no region cases here, so "dbRegion ASC" or "dbRegion DESC" falls to Case Else
        ' and sorts by code.
        Select Case Sorting
            Case "dbCode ASC"
                iqPostalCode = From a In iqPostalCode Order By a.Code Ascending
            Case "dbCode DESC"
                iqPostalCode = From a In iqPostalCode Order By a.Code Descending
            Case "dbLocality ASC"
                iqPostalCode = From a In iqPostalCode Order By a.Locality Ascending
            Case "dbLocality DESC"
                iqPostalCode = From a In iqPostalCode Order By a.Locality Descending
            Case "dbCountryDescription DESC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastCountry.Description Descending
            Case "dbCountryDescription ASC"
                iqPostalCode = From a In iqPostalCode Order By a.DormeVelMastCountry.Description Ascending
            Case "dbCounty DESC"
                iqPostalCode = From a In iqPostalCode Order By a.PI_County.Description Descending
            Case "dbCounty ASC"
                iqPostalCode = From a In iqPostalCode Order By a.PI_County.Description Ascending
            Case Else
                iqPostalCode = From a In iqPostalCode Order By a.Code
        End Select
        Dim lstPostalCodes = GetReadOnlyData(iqPostalCode.Skip(pageIndex).Take(pageSize)).ToList
        recordCount = iqPostalCode.Count
        Return lstPostalCodes
    End Function

    ''' <summary>
    ''' Returns the locality for the id: String.Empty when the id is 0 or negative, and Nothing when
    ''' a positive id matches no row, because FirstOrDefault on strings gives Nothing.
    ''' </summary>
    Public Function GetLocalidebyPostalCode(ByVal ID_PostalCode As Int64) As String
        Dim dbDataContext As New Data.BrareVio
        Dim PostalCodes = dbDataContext.PI_PostalCodes
        Dim PostalCode As String
        If ID_PostalCode > 0 Then
            PostalCode = (From a In PostalCodes Where a.ID = ID_PostalCode).Select(Function(a) a.Locality).FirstOrDefault
        Else
            PostalCode = String.Empty
        End If
        Return PostalCode
    End Function
    ''' <summary>
    ''' Ids of 0 or less return Nothing without querying; CInt narrows the Int64, so an id above
    ''' Int32.MaxValue throws OverflowException before the lookup.
    ''' </summary>
    Public Function GetPostalCodeForResources(ByVal ID_PostalCode As Int64) As BLPostalCode

        If ID_PostalCode > 0 Then
            Dim dbDataContext As New Data.BrareVio
            Return GetPostalCodeById(CInt(ID_PostalCode))
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same search-count-page pattern over employees, restricted to those with both IsTecnico and
    ''' IsActive true; EmployeeId goes to dbID and EmployeeName to dbCode.
    ''' </summary>
    Public Function GetAllDDEmployee(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)
        Dim db As New BrareVio
        Dim employees = db.DormeVelEmployeeBasics
        Dim qr = (From PO In employees Where (PO.IsTecnico = True) _
                                             AndAlso (PO.IsActive = True)).AsQueryable
        If Not (String.IsNullOrEmpty(searchText)) Then
            qr = qr.Where(Function(A) A.EmployeeName.Contains(searchText))
        End If
        Dim query = (From a In qr
                    Select New PostalcodeIpad With {
                        .dbID = a.EmployeeId,
                         .dbCode = a.EmployeeName
                        })
        dataCount = query.Count()

        If (existingRecordCount <= 0) Then
            query = query.Take(pageSize)
        Else
            query = query.Skip(existingRecordCount).Take(pageSize)
        End If
        Return query.ToList
    End Function

    ''' <summary>
    ''' The popup variant matches by prefix on the lowered code and always orders by code ascending;
    ''' pageIndex is again a row offset, and recordCount ends as the filtered total.
    ''' </summary>
    Public Shared Function GetPagingPostalCodePopup(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterCondition As String) As List(Of BLPostalCode)
        recordCount = (From a In DLPostalCode.GetAllPostalCode()).Count
        Dim iqPostalCode As IQueryable(Of PI_PostalCode) = DLPostalCode.GetAllPostalCode()
        If filterCondition <> String.Empty Then
            iqPostalCode = (From a In iqPostalCode Where (a.Code.ToLower.StartsWith(filterCondition))).Select(Function(a) a)
        End If
        iqPostalCode = (From a In iqPostalCode Order By a.Code Ascending Select a)

        Dim lstPostalCodes = GetReadOnlyData(iqPostalCode.Skip(pageIndex).Take(pageSize)).ToList
        recordCount = iqPostalCode.Count
        Return lstPostalCodes
    End Function

    ''' <summary>
    ''' Only dbID and dbLocality are filled, from the first exact match on Code; a Nothing or empty
    ''' code, or no match, returns Nothing.
    ''' </summary>
    Public Function GetPostalCodeIDbyPostalCode(ByVal PostalCode As String) As BLPostalCode
        Dim PostalCodes = DLPostalCode.GetAllPostalCode()
        If Not (String.IsNullOrEmpty(PostalCode)) Then
            Return (From a In PostalCodes Where a.Code = PostalCode Select New BLPostalCode With {.dbID = a.ID, .dbLocality = a.Locality}).FirstOrDefault
        Else
            Return Nothing
        End If
    End Function
End Class
