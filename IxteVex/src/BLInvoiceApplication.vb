Imports BralaVex
Imports PI.Logging
Imports System.Runtime.Serialization
Imports WELMERIA.Web.Libraries
Imports System.Linq.Dynamic.Core
Imports WELMERIA.Utilities

''' <summary>
''' Only members marked DataMember are serialized under this contract, so a new property stays out
''' of service payloads until it gets the attribute.
''' </summary>
<DataContract()>
  Public Class BLInvoiceApplication
    Inherits BaseBusiness

    ''' <summary>
    ''' The ID property reads and writes this field with no checks, so zero or a negative number is
    ''' accepted and sent as it is.
    ''' </summary>
    Private _dbID As Integer
    <DataMember()>
    Public Property dbID() As Integer
      Get
        Return _dbID
      End Get
      Set(ByVal value As Integer)
        _dbID = value
      End Set
    End Property

    ''' <summary>
    ''' Description and code may hold Nothing, and nothing here trims or validates them before they
    ''' are serialized.
    ''' </summary>
    Private _dbDescription As String
    <DataMember()>
    Public Property dbDescription() As String
      Get
        Return _dbDescription
      End Get
      Set(ByVal value As String)
        _dbDescription = value
      End Set
    End Property

    Private _dbCode As String
    <DataMember()>
    Public Property dbCode() As String
      Get
        Return _dbCode
      End Get
      Set(ByVal value As String)
        _dbCode = value
      End Set
    End Property

    ''' <summary>
    ''' Audit user IDs are Nullable, so a missing user is Nothing rather than zero.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Integer)
    <DataMember()>
    Public Property dbCreatedUserId() As Nullable(Of Integer)
      Get
        Return _dbCreatedUserId
      End Get
      Set(ByVal value As Nullable(Of Integer))
        _dbCreatedUserId = value
      End Set
    End Property

    ''' <summary>
    ''' Audit dates are Nullable, so an unset value stays Nothing instead of defaulting to
    ''' Date.MinValue.
    ''' </summary>
    Private _dbCreatedDate As Nullable(Of Date)
    <DataMember()>
    Public Property dbCreatedDate() As Nullable(Of Date)
      Get
        Return _dbCreatedDate
      End Get
      Set(ByVal value As Nullable(Of Date))
        _dbCreatedDate = value
      End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Integer)
    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
      Get
        Return _dbModifiedUserId
      End Get
      Set(ByVal value As Nullable(Of Integer))
        _dbModifiedUserId = value
      End Set
    End Property

    Private _dbModifiedDate As Nullable(Of Date)
    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of Date)
      Get
        Return _dbModifiedDate
      End Get
      Set(ByVal value As Nullable(Of Date))
        _dbModifiedDate = value
      End Set
    End Property

    ''' <summary>
    ''' Returns every invoice application type. Only ID, code and description are copied; the
    ''' created and modified fields come back as Nothing, so callers must not rely on them here.
    ''' </summary>
    Public Function GetAllInvoiceApplication() As List(Of BLInvoiceApplication)
      Dim lstInvoiceApplication As New List(Of BLInvoiceApplication)
      Dim blobject As New BLInvoiceApplication
      Dim dlobject As New DLInvoiceApplication
      Dim obCHContext As New BrareVio
      ' Each data-layer row becomes a new object that carries only ID, code and description.
      ' ToList runs the query here and replaces the empty list made above, and it yields an empty
      ' list when the data layer returns no rows.
      lstInvoiceApplication = dlobject.GetAllInvoiceApplication().Select(Function(a) New BLInvoiceApplication With {
               .dbID = a.ID _
             , .dbCode = a.Code _
             , .dbDescription = a.Description _
                 }).ToList

      ' The caller gets new objects, so changing them does not alter the data-layer rows.
      Return lstInvoiceApplication
    End Function

  End Class
