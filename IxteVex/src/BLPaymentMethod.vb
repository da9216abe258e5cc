' Business-layer payment method that serves both as a data carrier for one row and as the service
' that reads and writes such rows. Each public function creates its own DLPaymentMethod and
' projects the PI_PaymentMethod rows it returns into new BLPaymentMethod instances. The reads fill
' different subsets of properties: the plain list fills only ID, description and the reference
' flag, the paging read adds the three codes and the active flag, and the single-item read also
' fills the audit fields. Saving goes the other way, copying a BLPaymentMethod into a fresh
' PI_PaymentMethod and choosing insert or update by its ID. Nothing is shared between calls except
' the properties of the instance passed in.
#Region " Imports "

Imports BralaVex
Imports System.Linq.Expressions
#End Region

''' <summary>
''' Business Logic class for PI Payment Method
''' </summary>
Public Class BLPaymentMethod
    Inherits BaseBusiness


#Region " Private Members "

    ''' <summary>
    ''' Backing store for dbID, declared Long while the property exposes Integer, so every get and
    ''' set converts between the two.
    ''' </summary>
    Dim _dbID As Long
    Dim _dbPICode As String
    Dim _dbERPCode As String
    Dim _dbINTCode As String
    ''' <summary>
    ''' Nullable, so an unset active flag stays Nothing rather than False when copied to the row's
    ''' IsActive.
    ''' </summary>
    Dim _dbIsActive As Nullable(Of Boolean)
    Dim _dbDescription As String
    Dim _dbCreatedUserId As Integer
    Dim _dbCreatedDate As DateTime
    Dim _dbModifiedUserId As Nullable(Of Integer)
    Dim _dbModifiedDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Holds the row's RefrenceRequired column; the property name differs from the column it is
    ''' mapped to in every projection below.
    ''' </summary>
    Dim _dbPaymentReference As Nullable(Of Boolean)
#End Region

#Region "Properties"

    <Runtime.Serialization.DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike most properties here, the three code properties carry no DataMember attribute.
    ''' </summary>
    Public Property dbPICode() As String
        Get
            Return _dbPICode
        End Get
        Set(ByVal value As String)
            _dbPICode = value
        End Set
    End Property
    Public Property dbERPCode() As String
        Get
            Return _dbERPCode
        End Get
        Set(ByVal value As String)
            _dbERPCode = value
        End Set
    End Property
    Public Property dbINTCode() As String
        Get
            Return _dbINTCode
        End Get
        Set(ByVal value As String)
            _dbINTCode = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedUserId() As Integer
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate() As DateTime
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreatedDate = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbPaymentReference() As Nullable(Of Boolean)
        Get
            Return _dbPaymentReference
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPaymentReference = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property dbIsActive() As Nullable(Of Boolean)
        Get
            Return _dbIsActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsActive = value
        End Set
    End Property
#End Region

#Region "Public Functions"

    Public Function GetAllPaymentMethod() As List(Of BLPaymentMethod)
        Dim objDLPaymentMethod As New DLPaymentMethod
        ' Only ID, Description and the reference flag are filled; the codes, active flag and audit
        ' fields of each returned item keep their defaults.
        Return (From a In objDLPaymentMethod.GetAllPaymentMethod
               Select New BLPaymentMethod With {
                   .dbID = a.ID,
                    .dbDescription = a.Description,
                    .dbPaymentReference = a.RefrenceRequired
               }
                ).ToList
    End Function

    ''' <summary>
    ''' Same three-field projection as GetAllPaymentMethod, but over a query the caller supplies.
    ''' </summary>
    Private Function Getdata(ByVal p_IqryPaymentMethod As IQueryable(Of PI_PaymentMethod)) As List(Of BLPaymentMethod)

        Return (From a In p_IqryPaymentMethod
            Select New BLPaymentMethod With {
                   .dbDescription = a.Description,
                   .dbID = a.ID,
                   .dbPaymentReference = a.RefrenceRequired
            }
        ).ToList()
    End Function


    ''' <summary>
    ''' Saves a Payment Method, Handles ID 0 as new entry and make updates to others
    ''' </summary>
    Public Function SavePaymentMethod(ByVal entity As BLPaymentMethod, ByRef messageKey As String) As Long
        Dim objPaymentMethodDL As New DLPaymentMethod
        Dim objLinqEntity As New PI_PaymentMethod
        ' Runs before the explicit assignments below, so for these properties the values set here
        ' are the ones the data layer receives. No line here sets the row's ID, so any ID it
        ' carries comes from this call.
        MapToLinqEntity(entity, objLinqEntity)

        ' ID 0 is the only value treated as new; any other ID, including a negative one, takes the
        ' update path.
        If (entity.dbID = 0) Then
            ' messageKey is assigned before the data-layer call, so the caller's variable already
            ' holds "Added" or "Updated" even if that call throws.
            messageKey = "Added"
            objLinqEntity.PICode = entity.dbPICode
            objLinqEntity.ERPCode = entity.dbERPCode
            objLinqEntity.INTCode = entity.dbINTCode
            objLinqEntity.Description = entity.dbDescription
            objLinqEntity.RefrenceRequired = entity.dbPaymentReference
            objLinqEntity.IsActive = entity.dbIsActive
            ' Only the creator fields are set on insert; the modifier fields are left for later
            ' updates.
            objLinqEntity.CreatorUserId = entity.dbCreatedUserId
            ' The stored time is the server's local clock, not the dbCreatedDate on the entity
            ' passed in.
            objLinqEntity.CreationDate = DateAndTime.Now
            Return objPaymentMethodDL.InsertPaymentMethod(objLinqEntity)
        Else
            messageKey = "Updated"
            objLinqEntity.PICode = entity.dbPICode
            objLinqEntity.ERPCode = entity.dbERPCode
            objLinqEntity.INTCode = entity.dbINTCode
            objLinqEntity.Description = entity.dbDescription
            objLinqEntity.RefrenceRequired = entity.dbPaymentReference
            objLinqEntity.IsActive = entity.dbIsActive
            ' On update only the modifier fields are set; the creator fields are not assigned
            ' here.
            objLinqEntity.ModifierUserId = entity.dbModifiedUserId
            objLinqEntity.ModifiedDate = DateAndTime.Now
            Return objPaymentMethodDL.UpdatePaymentMethod(objLinqEntity)
        End If
    End Function

    ''' <summary>
    ''' Deletes a Payment Method by iD
    ''' </summary>
    Public Function DeletePaymentMethod(ByVal p_PaymentMethodId As Long) As String
        Dim objPaymentMethodDL As New DLPaymentMethod
        ' Failures do not propagate: the caller gets either the literal "SUCCESS" or the
        ' exception's message, so it must compare the returned string to tell them apart.
        Try
            objPaymentMethodDL.DeletePaymentMethod(p_PaymentMethodId)
            Return "SUCCESS"
        Catch ex As Exception
            Return ex.Message
        End Try


    End Function


    Public Function GetPaymentMethodPagingData(ByVal pageIndex As Integer,
                                ByVal pageSize As Integer, ByRef recordCount As Integer,
                                ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLPaymentMethod)
        Dim objDLPaymentMethod As New DLPaymentMethod
        Dim objData As List(Of BLPaymentMethod)
        ' All rows are materialised here. Skip and Take are applied after filtering and sorting.
        objData = GetReadOnlyData(objDLPaymentMethod.GetAllPaymentMethod).ToList()
        ' A Nothing filterCondition compares equal to String.Empty in Visual Basic, so both skip
        ' filtering. When it is applied, every row must have non-Nothing codes and description,
        ' because ToLower is called on each.
        If (filterCondition <> String.Empty) Then
            ' The four fields are lowercased and joined with single spaces before the
            ' case-insensitive Contains test. For example, codes "CC", "01", "X" and description
            ' "Card" give "cc 01 x card", so the filter "01 x" matches across field boundaries.
            objData = (From a In objData
                       Where (a.dbPICode.ToLower() + " " + a.dbERPCode.ToLower() + " " + a.dbINTCode.ToLower() + " " + a.dbDescription.ToLower()).Contains(filterCondition.ToLower())
                       Select a).ToList
        End If


        ' Counted after filtering but before paging, so it is the total number of matching rows
        ' the caller pages through, not the size of the returned page.
        recordCount = objData.Count

        ' Matching is exact and case-sensitive on "property ASC" or "property DESC". Any other
        ' text, including Nothing, falls through to ascending description order.
        Select Case Sorting
            Case "dbPICode DESC"

                objData = (From a In objData
                           Order By a.dbPICode Descending
                           Select a).ToList()

            Case "dbPICode ASC"
                objData = (From a In objData
                           Order By a.dbPICode
                           Select a).ToList()
            Case "dbERPCode DESC"

                objData = (From a In objData
                           Order By a.dbERPCode Descending
                           Select a).ToList()
            Case "dbERPCode ASC"
                objData = (From a In objData
                           Order By a.dbERPCode
                           Select a).ToList()
            Case "dbINTCode DESC"

                objData = (From a In objData
                           Order By a.dbINTCode Descending
                           Select a).ToList()
            Case "dbINTCode ASC"
                objData = (From a In objData
                           Order By a.dbINTCode
                           Select a).ToList()
            Case "dbDescription DESC"

                objData = (From a In objData
                           Order By a.dbDescription Descending
                           Select a).ToList()
            Case "dbDescription ASC"
                objData = (From a In objData
                           Order By a.dbDescription
                           Select a).ToList()
            ' Same ordering as "dbDescription ASC", so every result comes back in a defined order
            ' even when no sort is requested.
            Case Else

                objData = (From a In objData
                           Order By a.dbDescription
                           Select a).ToList()


        End Select
        ' pageIndex is used directly as the number of rows to skip. For example, pageIndex 20 and
        ' pageSize 10 return the 21st to 30th rows of the sorted list, or fewer if the list runs
        ' out.
        Return objData.Skip(pageIndex).Take(pageSize).ToList()
    End Function

    ''' <summary>
    '''  Get list of codes and convert it to read only data
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqTitle As IQueryable(Of PI_PaymentMethod)) As IQueryable(Of BLPaymentMethod)
        ' Returns a query rather than a list, so the projection runs only when the caller
        ' enumerates it; the paging method does that at once with ToList. The audit fields are not
        ' projected.
        Return (From a In iqTitle
                    Select New BLPaymentMethod With {
                         .dbID = a.ID,
                         .dbPICode = a.PICode,
                         .dbERPCode = a.ERPCode,
                         .dbINTCode = a.INTCode,
                        .dbIsActive = a.IsActive,
                        .dbDescription = a.Description,
                        .dbPaymentReference = a.RefrenceRequired
                         }
                         )
    End Function

    ''' <summary>
    ''' Get a Payment Method by ID
    ''' </summary>
    Public Function GetPaymentMethod(ByVal PaymentMethodId As Long) As BLPaymentMethod
        Dim objPaymentMethod As New DLPaymentMethod

        ' The only read that fills the audit fields. FirstOrDefault yields Nothing when no row
        ' matches the ID, so callers must check for it before use.
        Return (From iqPaymentMethod In objPaymentMethod.GetPaymentMethod(PaymentMethodId)
                     Select New BLPaymentMethod With {
                         .dbID = iqPaymentMethod.ID,
                         .dbPICode = iqPaymentMethod.PICode,
                         .dbERPCode = iqPaymentMethod.ERPCode,
                         .dbINTCode = iqPaymentMethod.INTCode,
                         .dbDescription = iqPaymentMethod.Description,
                         .dbIsActive = iqPaymentMethod.IsActive,
                         .dbPaymentReference = iqPaymentMethod.RefrenceRequired,
                         .dbCreatedDate = iqPaymentMethod.CreationDate,
                         .dbCreatedUserId = iqPaymentMethod.CreatorUserId,
                         .dbModifiedDate = iqPaymentMethod.ModifiedDate,
                         .dbModifiedUserId = iqPaymentMethod.ModifierUserId
                         }
                         ).FirstOrDefault
    End Function

    ''' <summary>
    ''' Checks if a DB record exists with this values(except the own id)
    ''' </summary>
    ''' <returns>True if Exists</returns>
    Public Function CheckDuplicatePaymentMethod(ByVal PICode As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal p_strDescription As String, ByVal PaymentMethodId As Integer) As Boolean
        Dim objPaymentMethod As New DLPaymentMethod

        ' PaymentMethodId is passed as the ID to leave out of the comparison, so a record being
        ' edited is not counted as its own duplicate.
        Return objPaymentMethod.CheckDuplicatePaymentMethod(PICode, ERPCode, INTCode, p_strDescription, PaymentMethodId)
    End Function
#End Region

#Region "Payment Method UT"
    Public Function GetPaymentByINTCode(ByVal INTCode As String) As Long?
        Dim objDL As New DLPaymentMethod

        ' The nullable Long result comes straight from the data layer, which is where the no-match
        ' case is decided.
        Return objDL.GetPaymentByINTCode(INTCode)
    End Function

#End Region
End Class
