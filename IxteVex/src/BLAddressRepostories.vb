Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex
''' <summary>
''' Serializable address record: each property exposed through DataMember and backed by a private
''' field, plus query methods that project repository rows into lists of this type.
''' </summary>
<DataContract>
Public Class BLAddressRepostories
    Inherits BaseBusiness

    Private _dbId As Long
    Private _dbAddress As String
    Private _dbAddressTostring As String
    Private _dbId_Postalcode As Long?

    <DataMember()>
    Public Property dbId() As Integer
        Get
            ' The backing field is a Long, so CInt raises an OverflowException for any stored id
            ' above Integer.MaxValue.
            Return CInt(_dbId)
        End Get
        Set(value As Integer)
            _dbId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(value As String)
            _dbAddress = value
        End Set
    End Property
    <DataMember()>
    Public Property dbId_Postalcode() As Integer
        Get
            ' Reading this before any value has been set throws, because the nullable field has no
            ' Value to return.
            Return CInt(_dbId_Postalcode.Value)
        End Get
        Set(value As Integer)
            _dbId_Postalcode = value
        End Set
    End Property
    <DataMember()>
    Public Property dbAddressTostring() As String
        Get
            Return _dbAddressTostring
        End Get
        Set(value As String)
            _dbAddressTostring = value
        End Set
    End Property

    Public Function GetAllAddressRepostories() As List(Of BLAddressRepostories)
        Dim iAddress As IQueryable(Of PI_AddressRepository) = DLPIAddressRepository.GetClassificationList()
        ' Rows without a postal code are dropped, so the list can be shorter than the repository
        ' table.
        Return (From a In iAddress Where a.PI_PostalCode IsNot Nothing
        Select New BLAddressRepostories With {.dbId = a.ID, .dbAddress = a.Address, .dbId_Postalcode = a.PI_PostalCode}).ToList
    End Function
    Public Function GetPagingAddressRepostories(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAddressRepostories)
        recordCount = DLPIAddressRepository.GetClassificationList().Count
        Dim lstResult As List(Of BLAddressRepostories)
        ' The page index is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns
        ' rows 21 to 30.
        Dim skipNumber As Integer = pageIndex * pageSize

        ' In Visual Basic, Nothing compares equal to String.Empty, so a null filter also takes the
        ' unfiltered branch.
        If (filterCondition = String.Empty) Then
            recordCount = DLPIAddressRepository.GetClassificationList().Count
            lstResult = GetReadOnlyData(DLPIAddressRepository.GetClassificationList().Skip(skipNumber).Take(pageSize)).ToList()
        Else
            ' The Dynamic LINQ filter string runs against the projected type, so it must use the
            ' property names dbId, dbAddress and dbId_Postalcode rather than the entity column
            ' names.
            lstResult = GetReadOnlyData(DLPIAddressRepository.GetClassificationList()).Where(filterCondition).Skip(skipNumber).Take(pageSize).ToList()
            ' The count re-runs the same filter without paging, so the caller gets the total
            ' number of matches across all pages.
            recordCount = GetReadOnlyData(DLPIAddressRepository.GetClassificationList()).Where(filterCondition).Count()
        End If
        Return lstResult
    End Function
    ''' <summary>
    ''' Both branches of the paging method use this projection, and it stays an IQueryable so that
    ''' Skip, Take and Where are still translated into the database query.
    ''' </summary>
    Private Shared Function GetReadOnlyData(iqCivilStatus As IQueryable(Of PI_AddressRepository)) As IQueryable(Of BLAddressRepostories)
        Dim lstResult = From a In iqCivilStatus Where a.PI_PostalCode IsNot Nothing
                            Select New BLAddressRepostories With {.dbId = a.ID, .dbAddress = a.Address, .dbId_Postalcode = a.PI_PostalCode}
        Return lstResult
    End Function
    Public Function GetAllDDAddressRepository(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories)
        ' The context is disposed at End Using, so the query has to be materialised with ToList
        ' before the method returns.
        Using dtx As New BrareVio()
        Dim iQueryAddress = From Adre In dtx.PI_AddressRepositories

        ' A value of zero or below turns off the postal-code filter.
        If postalDDCodeCountryID > 0 Then
            iQueryAddress = From a In iQueryAddress
                            Where a.PI_PostalCode IsNot Nothing AndAlso a.PI_PostalCode = postalDDCodeCountryID
                            Select a
        End If

        If String.IsNullOrEmpty(searchText) Then
            iQueryAddress = iQueryAddress
        Else
            iQueryAddress = From a In iQueryAddress Where a.Address.StartsWith(searchText)
        End If
        ' The count is taken after filtering and before paging, so dataCount is the total number
        ' of matches and not the page size.
        dataCount = iQueryAddress.Count
        ' existingRecordCount is a row offset, for example the number of rows already loaded: 30
        ' skips 30 rows.
        If existingRecordCount <= 0 Then
            iQueryAddress = iQueryAddress.Take(pageSize)
        Else
            iQueryAddress = iQueryAddress.Skip(existingRecordCount).Take(pageSize)
        End If
        ' dbAddressTostring joins five comma-separated parts: address, locality, county, district
        ' and postal code id. A missing county or district leaves an empty part, for example "Main
        ' St,Town,,,42".
        Dim lstResult = (From a In iQueryAddress Where a.PI_PostalCode IsNot Nothing
                         Select New BLAddressRepostories With {
                             .dbId = a.ID,
                            .dbAddress = a.Address,
                            .dbAddressTostring = a.Address & "," & a.PI_PostalCode1.Locality & "," & IIf(a.PI_PostalCode1.ID_PI_County.HasValue, a.PI_PostalCode1.PI_County.Description, "") & "," & IIf(a.PI_PostalCode1.ID_PI_County.HasValue AndAlso a.PI_PostalCode1.PI_County.ID_District.HasValue, a.PI_PostalCode1.PI_County.PI_District.Description, "") & "," & a.PI_PostalCode,
                            .dbId_Postalcode = a.PI_PostalCode
        }).ToList()
        Return lstResult
        End Using
    End Function

    Public Function GetAllAddressRepository(ByVal searchText As String, pageindex As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories)

        Using dtx As New BrareVio()
        Dim iQueryAddress = From Adre In dtx.PI_AddressRepositories
        ' Sorting by address gives Skip and Take a stable order between calls.
        iQueryAddress = From Adre In iQueryAddress Order By Adre.Address
        If postalDDCodeCountryID > 0 Then
            iQueryAddress = From a In iQueryAddress
                            Where a.PI_PostalCode IsNot Nothing AndAlso a.PI_PostalCode = postalDDCodeCountryID
                            Select a
        End If
        If String.IsNullOrEmpty(searchText) Then
            iQueryAddress = iQueryAddress
        Else
            ' Only the stored address is trimmed; searchText is matched as given, including any
            ' leading spaces.
            iQueryAddress = From a In iQueryAddress Where a.Address.Trim().StartsWith(searchText)
        End If
        dataCount = iQueryAddress.Count
        ' pageindex goes straight to Skip, so it counts rows to skip and is not multiplied by
        ' pageSize.
        iQueryAddress = iQueryAddress.Skip(pageindex).Take((pageSize))
        Dim lstResult = (From a In iQueryAddress Where a.PI_PostalCode IsNot Nothing
                         Select New BLAddressRepostories With {
                             .dbId = a.ID,
                            .dbAddress = a.Address,
                            .dbAddressTostring = a.Address & "," & a.PI_PostalCode1.Locality & "," & IIf(a.PI_PostalCode1.ID_PI_County.HasValue, a.PI_PostalCode1.PI_County.Description, "") & "," & IIf(a.PI_PostalCode1.ID_PI_County.HasValue AndAlso a.PI_PostalCode1.PI_County.ID_District.HasValue, a.PI_PostalCode1.PI_County.PI_District.Description, "") & "," & a.PI_PostalCode,
                            .dbId_Postalcode = a.PI_PostalCode
        }).ToList()
        Return lstResult
        End Using
    End Function

End Class
