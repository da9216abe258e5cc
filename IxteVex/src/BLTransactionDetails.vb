' Maps transaction detail rows between a data-layer entity and a serializable business object, and
' passes saves and deletes through to DLTransactionDetails. Reads build one BLTransactionDetails
' per matching row by copying every column. Saves copy the business fields onto a new
' PI_TransactionDetail and use the ID to choose which audit user id to write. Each method creates
' its own DLTransactionDetails, so the instance fields play no part in these calls and the object
' serves as both service and data carrier. Errors in reads and saves are logged and turned into
' return values, while deletes let exceptions propagate.
Imports PI.TranslationLayer.BusinessEntities
Imports BralaVex
Imports SHLOK.Utilities
Imports System.Runtime.Serialization
Imports PI.TranslationLayer.TLConstants
Imports PI.TranslationLayer.Interfaces

<DataContract()> _
Public Class BLTransactionDetails
    Inherits BaseBusiness


    ''' <summary>
    ''' These fields back the DataMember properties one to one; only the properties carry the
    ''' serialization attribute, so serialized data uses the property names.
    ''' </summary>
    Private _dbID As Int64
    Private _dbID_PI_Transaction As Int64
    Private _dbID_PI_Transaction_Parent As Int64
    ''' <summary>
    ''' The nullable fields can stay unset; reads and saves copy them between row and object without
    ''' substituting defaults.
    ''' </summary>
    Private _dbID_PI_ChecklistExecution As Nullable(Of Int64)
    Private _dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Int64)
    Private _dbPaidValue As Decimal
    Private _dbCreatedUserId As Nullable(Of Int32)
    Private _dbCreatedDate As Nullable(Of DateTime)
    Private _dbModifiedUserId As Nullable(Of Int32)
    Private _dbModifiedDate As Nullable(Of DateTime)

    <DataMember()> _
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistExecution() As Nullable(Of Int64)
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(value As Nullable(Of Int64))
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Nullable(Of Int64)
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(value As Nullable(Of Int64))
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_Transaction() As Int64
        Get
            Return _dbID_PI_Transaction
        End Get
        Set(ByVal value As Int64)
            _dbID_PI_Transaction = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_Transaction_Parent() As Int64
        Get
            Return _dbID_PI_Transaction_Parent
        End Get
        Set(ByVal value As Int64)
            _dbID_PI_Transaction_Parent = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPaidValue() As Decimal
        Get
            Return _dbPaidValue
        End Get
        Set(ByVal value As Decimal)
            _dbPaidValue = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Int32)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCreatedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Int32)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property


    ''' <summary>
    ''' - Purpose - Method to Get Transaction details by TransactionId   
    '''  </summary>
    Public Function GetAllTransactionDetailsByTransactionId(ByVal transactionId As Int64) As List(Of BLTransactionDetails)


        Try
            ' Only rows whose ID_PI_Transaction equals transactionId are kept, so asking for 5
            ' returns the details of transaction 5 but not rows that merely name 5 as
            ' ID_PI_Transaction_Parent. No match gives an empty list, which callers can tell apart
            ' from the Nothing returned after an error. All ten columns, dates included, are
            ' copied.
            Return (From TRD In New DLTransactionDetails().GetData()
                    Where TRD.ID_PI_Transaction = transactionId
                    Select New BLTransactionDetails() With {.dbID = TRD.ID,
                                     .dbID_PI_Transaction = TRD.ID_PI_Transaction,
                                     .dbID_PI_Transaction_Parent = TRD.ID_PI_Transaction_Parent,
                                     .dbAgendamentorId_DormeVelAgendamentor = TRD.AgendamentorId_DormeVelAgendamentor,
                                     .dbID_PI_ChecklistExecution = TRD.ID_PI_ChecklistExecution,
                                     .dbPaidValue = TRD.PaidValue,
                                     .dbCreatedUserId = TRD.CreatedUserId,
                                     .dbCreatedDate = TRD.CreatedDate,
                                     .dbModifiedUserId = TRD.ModifiedUserId,
                                     .dbModifiedDate = TRD.ModifiedDate
                                     }).ToList

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLTransactionDetails Class in GetAllTransactionDetailsByTransactionId() " + ex.Message, "")
            ' An error yields Nothing rather than an empty list, so callers must check for it
            ' before iterating.
            Return Nothing
        End Try
    End Function

    Public Function SaveOrUpdateTransacrionDetails(ByVal pTransaction As BLTransactionDetails) As Int64
        Try
            Dim oBrareVio As New BrareVio
            ' A fresh entity is built on each call, so columns not assigned below, including both
            ' date fields, are not set from pTransaction.
            Dim tblTransactionDetailsModel As New PI_TransactionDetail

            tblTransactionDetailsModel.ID = pTransaction.dbID
            tblTransactionDetailsModel.ID_PI_Transaction = pTransaction.dbID_PI_Transaction
            tblTransactionDetailsModel.ID_PI_Transaction_Parent = pTransaction.dbID_PI_Transaction_Parent
            tblTransactionDetailsModel.AgendamentorId_DormeVelAgendamentor = pTransaction.dbAgendamentorId_DormeVelAgendamentor
            tblTransactionDetailsModel.ID_PI_ChecklistExecution = pTransaction.dbID_PI_ChecklistExecution
            tblTransactionDetailsModel.PaidValue = pTransaction.dbPaidValue
            ''done this way to avoid inadvertant overwrites in the transaction contents
            If tblTransactionDetailsModel.ID = 0 Then
                tblTransactionDetailsModel.CreatedUserId = pTransaction.dbCreatedUserId

            Else
                tblTransactionDetailsModel.ModifiedUserId = pTransaction.dbModifiedUserId


            End If

            ' The returned Int64 is whatever the data layer reports for the saved row.
            Return New DLTransactionDetails().SaveOrUpdate(tblTransactionDetailsModel)
        Catch ex As Exception
            ' After logging, the function ends without a Return, so VB yields 0 as the result of a
            ' failed save.
            Logger.ErrorLog("Error in Business BLTransactionDetails Class in SaveOrUpdateTransacrionDetails() " + ex.Message, "")
        End Try

    End Function
    ''' <summary>
    ''' Unlike the other two methods this has no Try block, so any exception from the data layer
    ''' reaches the caller.
    ''' </summary>
    Public Function DeletesTransactionDetails(ByVal transdetailsId As Int64) As Int64
        Return New DLTransactionDetails().DeletesTransactionDetails(transdetailsId)
    End Function



End Class
