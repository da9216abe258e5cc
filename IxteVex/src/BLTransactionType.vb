Imports BralaVex
Imports BralaVex.BrareVio
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

''' <summary>
''' Business object for transaction types that both carries the serializable fields and runs their
''' persistence. Data flows from a passed-in instance into a new PI_TransactionType entity, which
''' DLTransactionType then inserts or updates. Reads run the other way: PI_TransactionType rows from
''' a BrareVio context or from DLTransactionType queries are projected back into new instances.
''' Insert first looks for an existing row with the same code, and paging can apply a dynamic LINQ
''' filter string before it skips and takes rows. The insert and update methods read the entity
''' argument rather than the instance they are called on.
''' </summary>
Public Class BLTransactionType
  Inherits BaseBusiness

  ''' <summary>
  ''' Stored as Long but only written through the Integer setter, so the CInt in the getter always
  ''' receives a value within Integer range.
  ''' </summary>
  Private _dbId As Long
  Private _dbCode As String
  Private _dbCreatedUserId As Long
  Private _dbModifiedUserid As Long
  <DataMember>
  Public Property dbId() As Integer
    Get
      Return CInt(_dbId)
    End Get
    Set(ByVal value As Integer)
      _dbId = value
    End Set
  End Property
  <DataMember>
  Public Property dbCode() As String
    Get
      Return _dbCode
    End Get
    Set(ByVal value As String)
      _dbCode = value
    End Set
  End Property

  Private _dbDescription As String
  <DataMember>
  Public Property dbDescription() As String
    Get
      Return _dbDescription
    End Get
    Set(ByVal value As String)
      _dbDescription = value
    End Set
  End Property
  ''' <summary>
  ''' Kept as Integer here, but insert and update narrow it with CShort, which throws
  ''' OverflowException outside -32768 to 32767.
  ''' </summary>
  Private _dbAccountSign As Integer
  <DataMember>
  Public Property dbAccountSign() As Integer
    Get
      Return _dbAccountSign
    End Get
    Set(ByVal value As Integer)
      _dbAccountSign = value
    End Set
  End Property
  Private _dbColorCode As String
  <DataMember>
  Public Property dbColorCode() As String
    Get
      Return _dbColorCode
    End Get
    Set(ByVal value As String)
      _dbColorCode = value
    End Set
  End Property

  <DataMember>
  Public Property dbCreatedUserId() As Integer
    Get
      Return CInt(_dbCreatedUserId)
    End Get
    Set(ByVal value As Integer)
      _dbCreatedUserId = value
    End Set
  End Property
  <DataMember>
  Public Property dbModifiedUserid() As Integer
    Get
      Return CInt(_dbModifiedUserid)
    End Get
    Set(ByVal value As Integer)
      _dbModifiedUserid = value
    End Set
  End Property
  Private _dbID_DocNoManager As Long?
  <DataMember>
  Public Property dbID_DocNoManager() As System.Nullable(Of Long)
    Get
      Return _dbID_DocNoManager
    End Get
    Set(ByVal value As System.Nullable(Of Long))
      _dbID_DocNoManager = value
    End Set
  End Property

  ''' <summary>
  ''' Filled only by the read projections, from the linked DocNoManager's DocumentType; insert and
  ''' update never write it back.
  ''' </summary>
  Private _documentNumberType As String
  <DataMember>
  Public Property DocumentNumberType As String
    Get
      Return _documentNumberType
    End Get
    Set(value As String)
      _documentNumberType = value
    End Set
  End Property

  Private _dbDocumentType As String
  <DataMember>
  Public Property dbDocumentType As String
    Get
      Return _dbDocumentType
    End Get
    Set(value As String)
      _dbDocumentType = value
    End Set
  End Property
  Private _dbERPCode As String
  <DataMember>
  Public Property dbERPCode() As String
    Get
      Return _dbERPCode
    End Get
    Set(ByVal value As String)
      _dbERPCode = value
    End Set
  End Property

  Private _dbINTCode As String
  <DataMember>
  Public Property dbINTCode() As String
    Get
      Return _dbINTCode
    End Get
    Set(ByVal value As String)
      _dbINTCode = value
    End Set
  End Property

  ''' <summary>
  ''' Returns 0 on a duplicate, because Nothing converts to 0 for Long; strmessages tells the caller
  ''' which case happened.
  ''' </summary>
  Public Function InsertPI_TransactionType(ByVal entity As BLTransactionType, ByRef strmessages As String) As Long
    Dim objDlTransactionType As PI_TransactionType
    objDlTransactionType = New PI_TransactionType()
    Using context As New BrareVio
    objDlTransactionType.ID = entity.dbId
    objDlTransactionType.Code = entity.dbCode
    objDlTransactionType.ColorCode = entity.dbColorCode
    objDlTransactionType.Description = entity.dbDescription
    objDlTransactionType.AccountSign = CShort(entity.dbAccountSign)
    objDlTransactionType.ID_DocNoManager = entity.dbID_DocNoManager
    objDlTransactionType.DocumentType = entity.dbDocumentType
    objDlTransactionType.ERPCode = entity.dbERPCode
    objDlTransactionType.INTCode = entity.dbINTCode
    objDlTransactionType.CreatedDate = GetCurrentDateTime(Date.MinValue, 0)
    objDlTransactionType.CreatedUserId = entity.dbCreatedUserId
    ' FirstOrDefault yields 0 when no row has this code, so 0 means the code is free. For example,
    ' if "SALE" already exists with ID 5, the result is 5, so the method sets "Duplicate" and
    ' returns 0.
    If CInt(context.PI_TransactionTypes.Where(Function(a) a.Code = entity.dbCode).Select(Function(a) a.ID).FirstOrDefault) = 0 Then
      strmessages = "Added"
      ' The insert goes through DLTransactionType; the local context is used only for the
      ' duplicate check.
      Return DLTransactionType.InsertClientParameter(objDlTransactionType)
    Else
      strmessages = "Duplicate"
      Return Nothing
    End If
    End Using


  End Function

  ''' <summary>
  ''' Builds a fresh entity that sets the modified date and user; the created date and created user
  ''' are left unset on this object.
  ''' </summary>
  Public Function UpdatePI_TransactionType(ByVal entity As BLTransactionType) As Long
    Dim objDlTransactionType As PI_TransactionType
    objDlTransactionType = New PI_TransactionType()
    objDlTransactionType.ID = entity.dbId
    objDlTransactionType.Code = entity.dbCode
    objDlTransactionType.ColorCode = entity.dbColorCode
    objDlTransactionType.Description = entity.dbDescription
    objDlTransactionType.AccountSign = CShort(entity.dbAccountSign)
    objDlTransactionType.ID_DocNoManager = entity.dbID_DocNoManager
    objDlTransactionType.DocumentType = entity.dbDocumentType
    objDlTransactionType.ERPCode = entity.dbERPCode
    objDlTransactionType.INTCode = entity.dbINTCode
    objDlTransactionType.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
    objDlTransactionType.ModifiedUserId = entity.dbModifiedUserid
    Return DLTransactionType.UpdateClientParameter(objDlTransactionType)
  End Function

  ''' <summary>
  ''' Matches the argument against the transaction type ID and returns Nothing when no row matches.
  ''' </summary>
  Public Function GetTransactionType(ByVal Clientid As Long) As BLTransactionType


    Dim objClient As BLTransactionType
    objClient = New BLTransactionType
    Using context As New BrareVio
    ' Unlike the paging projection, this one also copies ERPCode and INTCode.
    Return (From a In context.PI_TransactionTypes Where a.ID = Clientid
           Select New BLTransactionType With {.dbId = a.ID, _
                                              .dbCode = a.Code, _
                                              .dbColorCode = a.ColorCode, _
                                              .dbAccountSign = a.AccountSign, _
                                              .dbDescription = a.Description, _
                                              .dbID_DocNoManager = a.ID_DocNoManager, _
                                              .dbDocumentType = a.DocumentType, _
                                              .DocumentNumberType = a.DocNoManager.DocumentType, _
                                              .dbERPCode = a.ERPCode, _
                                              .dbINTCode = a.INTCode}).FirstOrDefault
    End Using


  End Function

  ''' <summary>
  ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 gives _Start 20, which returns rows 21
  ''' to 30.
  ''' </summary>
  Public Function GetPagingTransactiontype(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
    ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLTransactionType)
    recordCount = DLTransactionType.GetAllClientParameters.Count()
    Dim dataTransactionType As List(Of BLTransactionType)

    Dim _Start As Integer = pageIndex * pageSize
    ' In VB, a Nothing string also equals String.Empty, so a missing filter takes the unfiltered
    ' branch too.
    If filterCondition = String.Empty Then
      dataTransactionType = GetReadOnlyData(DLTransactionType.GetAllClientParameters()).Skip(_Start).Take(pageSize).ToList()
      recordCount = DLTransactionType.GetAllClientParameters.Count()
    Else
      ' The filter is a System.Linq.Dynamic.Core expression evaluated against BLTransactionType
      ' property names after projection, for example dbCode == "SALE".
      dataTransactionType = GetReadOnlyData(DLTransactionType.GetAllClientParameters()).Where(filterCondition).Skip(_Start).Take(pageSize).ToList()
      ' The count reuses the same filter, so recordCount holds the filtered total for the pager
      ' and not the row count of the returned page.
      recordCount = GetReadOnlyData(DLTransactionType.GetAllClientParameters()).Where(filterCondition).Count()

    End If

    Return dataTransactionType

  End Function

  ''' <summary>
  ''' Shared projection used by paging; ERPCode, INTCode and the user IDs are not copied, so they
  ''' keep their default values in paged results.
  ''' </summary>
  Private Shared Function GetReadOnlyData(ByVal iqTransactionType As IQueryable(Of PI_TransactionType)) As IQueryable(Of BLTransactionType)
    Return From TransactionType In iqTransactionType
           Select New BLTransactionType() With {
                    .dbId = TransactionType.ID,
                    .dbDescription = TransactionType.Description,
                    .dbAccountSign = TransactionType.AccountSign,
                    .dbCode = TransactionType.Code,
                    .dbColorCode = TransactionType.ColorCode,
                    .dbID_DocNoManager = TransactionType.ID_DocNoManager,
                    .dbDocumentType = TransactionType.DocumentType,
                    .DocumentNumberType = TransactionType.DocNoManager.DocumentType
                    }
  End Function
  ''' <summary>
  ''' Passes the ID to a new DLTransactionType instance and returns its result unchanged.
  ''' </summary>
  Public Function deleteTransasctiontype(p_TypeId As Long) As Long
    Dim objTransactableType As DLTransactionType
    objTransactableType = New DLTransactionType()
    Return objTransactableType.DeleteTransactype(p_TypeId)
  End Function
End Class
