' Business object for tax rates, mapped field for field to the PI_TaxRate records handled by
' DLTaxRate: ERP and INT codes, description, value, validity window, active flag and audit fields.
' Inserts and updates copy a BLTaxRate onto a new PI_TaxRate and pass it to DLTaxRate. Reads go
' through the shared GetReadOnlyData projection or the single-row GetTaxRate. UpdateTaxRate
' fetches the stored row with GetTaxRate first to keep its created fields, so the record must
' exist before an update. Delete failures are reported as a message string rather than an
' exception.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports BralaVex
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Linq.Dynamic.Core

Public Class BLTaxRate
    Inherits BaseBusiness
#Region "Properties"


    Private _dbID As Long

    ''' <summary>
    ''' The db-prefixed names are what filterCondition expressions in GetPagingTaxRate refer to, so
    ''' renaming a property changes which filters parse.
    ''' </summary>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Private _dbERPCode As String

    Public Property dbERPCode() As String
        Get
            Return _dbERPCode
        End Get
        Set(ByVal value As String)
            _dbERPCode = value
        End Set
    End Property

    Private _dbINTCode As String

    Public Property dbINTCode() As String
        Get
            Return _dbINTCode
        End Get
        Set(ByVal value As String)
            _dbINTCode = value
        End Set
    End Property


    Private _dbDescription As String

    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Both ends of the validity window are nullable and are copied to and from PI_TaxRate
    ''' unchanged.
    ''' </summary>
    Private _dbValidFrom As Nullable(Of DateTime)

    Public Property dbValidFrom() As Nullable(Of DateTime)
        Get
            Return _dbValidFrom
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbValidFrom = value
        End Set
    End Property

    Private _dbValidTo As Nullable(Of DateTime)

    Public Property dbValidTo() As Nullable(Of DateTime)
        Get
            Return _dbValidTo
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbValidTo = value
        End Set
    End Property

    ''' <summary>
    ''' This nullable Decimal is carried unchanged to and from PI_TaxRate.value, with no rounding or
    ''' range applied in this class.
    ''' </summary>
    Private _dbvalue As Nullable(Of Decimal)

    Public Property dbvalue() As Nullable(Of Decimal)
        Get
            Return _dbvalue
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbvalue = value
        End Set
    End Property

    ''' <summary>
    ''' The flag has three states: Nothing is passed through as-is rather than treated as False.
    ''' </summary>
    Private _dbIsActive As Nullable(Of Boolean)

    Public Property dbIsActive() As Nullable(Of Boolean)
        Get
            Return _dbIsActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsActive = value
        End Set
    End Property

    Private _dbCreatedUserId As Nullable(Of Integer)

    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbCreatedDate As Nullable(Of DateTime)

    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Integer)

    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime)

    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Inserts the TaxRate Details
    ''' </summary>
    Public Function InsertTaxRate(ByVal entity As BLTaxRate) As Int64

        Dim dae As PI_TaxRate
        dae = New PI_TaxRate
        ' Unlike the tag type insert, dbID is copied onto the new record as well. The returned
        ' Int64 is whatever DLTaxRate.InsertTaxRate yields.
        dae.ID = entity.dbID
        dae.ERPCode = entity.dbERPCode
        dae.INTCode = entity.dbINTCode
        dae.Description = entity.dbDescription
        dae.value = entity.dbvalue
        dae.ValidFrom = entity.dbValidFrom
        dae.ValidTo = entity.dbValidTo
        dae.IsActive = entity.dbIsActive
        dae.CreatedUserId = entity.dbCreatedUserId
        dae.CreatedDate = entity.dbCreatedDate
        dae.ModifiedUserId = entity.dbModifiedUserId
        dae.ModifiedDate = entity.dbModifiedDate
        Return DLTaxRate.InsertTaxRate(dae)

    End Function

    ''' <summary>
    ''' Updates the Tax Rate for Particular Tax Rate Id
    ''' </summary>
    Public Function UpdateTaxRate(ByVal entity As BLTaxRate) As Int64

        Dim dae As PI_TaxRate

        dae = New PI_TaxRate

        Dim bltax As New BLTaxRate
        ' The stored row supplies the created date and user so they survive the update. GetTaxRate
        ' yields Nothing for an unknown ID, so the record must already exist.
        bltax = GetTaxRate(entity.dbID)
        dae.ID = entity.dbID
        dae.ERPCode = entity.dbERPCode
        dae.INTCode = entity.dbINTCode
        dae.Description = entity.dbDescription
        dae.value = entity.dbvalue
        dae.ValidFrom = entity.dbValidFrom
        dae.ValidTo = entity.dbValidTo
        ' All other fields, including the validity window, value and active flag, are replaced by
        ' the caller's values. The caller must therefore send the full record, not only the
        ' changed fields.
        dae.IsActive = entity.dbIsActive
        dae.CreatedDate = bltax.dbCreatedDate
        dae.CreatedUserId = bltax.dbCreatedUserId
        dae.ModifiedUserId = entity.dbModifiedUserId
        dae.ModifiedDate = entity.dbModifiedDate
        Return DLTaxRate.UpdateTaxRate(dae)
    End Function

    ''' <summary>
    ''' Deletes the Tax Rate
    ''' </summary>
    Public Function DeleteTaxRate(ByVal TaxRateId As Long) As String

        Dim strStatus As String
        Try

            ' The record is deleted directly. Any exception from DLTaxRate is caught and its
            ' message returned instead of SUCCESS, so callers compare the result with that
            ' literal.
            DLTaxRate.DeleteTaxRate(TaxRateId)
            strStatus = "SUCCESS"

        Catch ex As Exception
            strStatus = ex.Message
        End Try
        Return strStatus

    End Function

    ''' <summary>
    ''' Paging of the Tax Rate
    ''' </summary>
    Public Function GetPagingTaxRate(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLTaxRate)

        ' pageIndex is zero-based: pageIndex 3 with pageSize 25 skips 75 rows and returns rows 76
        ' to 100.
        Dim startRowIndex As Integer = pageIndex * pageSize
        Dim result As List(Of BLTaxRate)

        If filterCondition = String.Empty Then
            ' With no filter, Skip and Take run on the PI_TaxRate query before projection, and
            ' recordCount comes from a second count over every row.
            result = GetReadOnlyData(DLTaxRate.GetAllTaxRate().Skip(startRowIndex).Take(pageSize)).ToList()
            recordCount = DLTaxRate.GetAllTaxRate().Count()
        Else
            ' A filter is a System.Linq.Dynamic.Core expression over BLTaxRate. It is applied
            ' after projection and must use the db-prefixed names, for example dbERPCode == "X".
            ' The count reuses it without Skip and Take, giving the total number of matches.
            result = GetReadOnlyData(DLTaxRate.GetAllTaxRate()).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLTaxRate.GetAllTaxRate()).Where(filterCondition).Count()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reading all TaxRate
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of PI_TaxRate)) As IQueryable(Of BLTaxRate)
        ' Projecting onto BLTaxRate keeps an IQueryable, so nothing is read until a caller
        ' enumerates or counts. All twelve fields are copied.
        Dim query =
            iqCountry.Select(Function(item) New BLTaxRate With {.dbID = item.ID, _
                                                             .dbERPCode = item.ERPCode, _
                                                             .dbINTCode = item.INTCode, _
                                                             .dbDescription = item.Description, _
                                                             .dbvalue = item.value, _
                                                             .dbValidFrom = item.ValidFrom, _
                                                             .dbValidTo = item.ValidTo, _
                                                             .dbIsActive = item.IsActive, _
                                                             .dbCreatedUserId = item.CreatedUserId, _
                                                             .dbCreatedDate = item.CreatedDate, _
                                                             .dbModifiedUserId = item.ModifiedUserId, _
                                                             .dbModifiedDate = item.ModifiedDate _
                                                             })
        Return query
    End Function

    ''' <summary>
    ''' Get the TaxRate from particular Id
    ''' </summary>
    Public Function GetTaxRate(ByVal TaxRateId As Long) As BLTaxRate

        ' FirstOrDefault takes the first row DLTaxRate returns for this ID and yields Nothing when
        ' there is none.
        Dim TaxType = DLTaxRate.GetTaxRate(TaxRateId) _
        .Select(Function(item) New BLTaxRate With {.dbID = item.ID, _
                                                 .dbERPCode = item.ERPCode, _
                                                 .dbINTCode = item.INTCode, _
                                                 .dbDescription = item.Description, _
                                                 .dbvalue = item.value, _
                                                 .dbValidFrom = item.ValidFrom, _
                                                 .dbValidTo = item.ValidTo, _
                                                 .dbIsActive = item.IsActive, _
                                                 .dbCreatedDate = item.CreatedDate, _
                                                 .dbCreatedUserId = item.CreatedUserId, _
                                                 .dbModifiedDate = item.ModifiedDate, _
                                                 .dbModifiedUserId = item.ModifiedUserId _
                                               }).FirstOrDefault()
        Return TaxType

    End Function

    ''' <summary>
    ''' Checking of Duplication of data
    ''' </summary>
    Public Function CheckDuplicationForTaxRate(ByVal ERPCode As String, ByVal INTCode As String, ByVal TaxRateId As Integer) As Integer
        ' Both codes and the ID are passed straight through, and DLTaxRate's integer result is
        ' returned unchanged.
        Return DLTaxRate.CheckDuplicationForTaxRate(ERPCode, INTCode, TaxRateId)
    End Function


End Class
