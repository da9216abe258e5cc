Imports System.Linq.Dynamic.Core
Imports BralaVex

''' <summary>
''' One class serves two roles: it carries a staging row's values, and it maps between itself and
''' PI_ERP_Staging through DLStaging. Its methods read the entity argument, not their own instance's
''' fields.
''' </summary>
Public Class BLStaging

    ''' <summary>
    ''' Each field mirrors a PI_ERP_Staging column. The Nullable types let database nulls round-trip
    ''' without being turned into 0, False or a default date.
    ''' </summary>
    Private _dbID As Long
    Private _dbScheduleId As Nullable(Of Integer)
    Private _dbSalesOrderNumber As String
    Private _dbDocumentPrinted As String
    Private _dbStatus As String
    Private _dbDescription As String
    Private _dbIsInvoiceUpdated As Nullable(Of Boolean)
    Private _dbIsCurrentAccountUpdated As Nullable(Of Boolean)
    Private _dbCreatedUserId As Nullable(Of Integer)
    Private _dbCreatedDate As Nullable(Of Date)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of Date)


    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Public Property dbScheduleId() As Nullable(Of Integer)
        Get
            Return _dbScheduleId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbScheduleId = value
        End Set
    End Property

    Public Property dbSalesOrderNumber() As String
        Get
            Return _dbSalesOrderNumber
        End Get
        Set(ByVal value As String)
            _dbSalesOrderNumber = value
        End Set
    End Property

    Public Property dbDocumentPrinted() As String
        Get
            Return _dbDocumentPrinted
        End Get
        Set(ByVal value As String)
            _dbDocumentPrinted = value
        End Set
    End Property

    Public Property dbStatus() As String
        Get
            Return _dbStatus
        End Get
        Set(ByVal value As String)
            _dbStatus = value
        End Set
    End Property

    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Public Property dbIsInvoiceUpdated() As Nullable(Of Boolean)
        Get
            Return _dbIsInvoiceUpdated
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsInvoiceUpdated = value
        End Set
    End Property

    Public Property dbIsCurrentAccountUpdated() As Nullable(Of Boolean)
        Get
            Return _dbIsCurrentAccountUpdated
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsCurrentAccountUpdated = value
        End Set
    End Property

    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Public Property dbCreatedDate() As Nullable(Of Date)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbCreatedDate = value
        End Set
    End Property

    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' InsertStaging copies every value from the entity argument, ID and audit fields included,
    ''' onto a new PI_ERP_Staging. It returns whatever DLStaging.InsertStaging returns.
    ''' </summary>
    Public Function InsertStaging(ByVal entity As BLStaging) As Long

        Dim e As New PI_ERP_Staging

        e.ID = entity.dbID
        e.ScheduleId = entity.dbScheduleId
        e.SalesOrderNumber = entity.dbSalesOrderNumber
        e.DocumentPrinted = entity.dbDocumentPrinted
        e.Status = entity.dbStatus
        e.Description = entity.dbDescription
        e.IsInvoiceUpdated = entity.dbIsInvoiceUpdated
        e.IsCurrentAccountUpdated = entity.dbIsCurrentAccountUpdated
        e.CreatedUserId = entity.dbCreatedUserId
        e.CreatedDate = entity.dbCreatedDate
        e.ModifiedUserId = entity.dbModifiedUserId
        e.ModifiedDate = entity.dbModifiedDate

        Return DLStaging.InsertStaging(e)

    End Function

    ''' <summary>
    ''' UpdateStaging takes most values from the caller but re-reads the stored row to keep its
    ''' original CreatedDate and CreatedUserId. Any created values passed in are therefore ignored.
    ''' </summary>
    Public Function UpdateStaging(ByVal entity As BLStaging) As Long

        Dim e As New PI_ERP_Staging

        Dim existingStagingRecord As New BLStaging
        ' If no row has this ID, GetStaging returns Nothing. Reading its fields below then throws
        ' a NullReferenceException before DLStaging.UpdateStaging runs.
        existingStagingRecord = GetStaging(entity.dbID)

        e.ID = entity.dbID
        e.ScheduleId = entity.dbScheduleId
        e.SalesOrderNumber = entity.dbSalesOrderNumber
        e.DocumentPrinted = entity.dbDocumentPrinted
        e.Status = entity.dbStatus
        e.Description = entity.dbDescription
        e.IsInvoiceUpdated = entity.dbIsInvoiceUpdated
        e.IsCurrentAccountUpdated = entity.dbIsCurrentAccountUpdated
        e.CreatedDate = existingStagingRecord.dbCreatedDate
        e.CreatedUserId = existingStagingRecord.dbCreatedUserId
        e.ModifiedUserId = entity.dbModifiedUserId
        e.ModifiedDate = entity.dbModifiedDate

        Return DLStaging.UpdateStaging(e)

    End Function

    ''' <summary>
    ''' This method deletes every staging row whose IsInvoiceUpdated is True and ignores
    ''' IsCurrentAccountUpdated. Rows where the flag is False or null are kept.
    ''' </summary>
    Public Sub DeleteStagingTransactionCompleted()

        Using dbEntity As New BrareVio()

            ' The matching rows are loaded into memory first, because DeleteAllOnSubmit needs the
            ' entity objects tracked by this same context.
            Dim l_Staging As List(Of PI_ERP_Staging) = (From a In dbEntity.PI_ERP_Stagings
                                                       Where a.IsInvoiceUpdated = True
                                                       Select a).ToList()

            dbEntity.PI_ERP_Stagings.DeleteAllOnSubmit(l_Staging)
            ' A single SubmitChanges sends all the deletes together. The Using block disposes the
            ' context afterwards.
            dbEntity.SubmitChanges()

        End Using

    End Sub

    ''' <summary>
    ''' The method returns "SUCCESS" only when DLStaging.DeleteStaging completes. Any exception
    ''' propagates to the caller, so no other string is ever returned.
    ''' </summary>
    Public Function DeleteStaging(ByVal StagingId As Long) As String
        Try
            DLStaging.DeleteStaging(StagingId)
            Return "SUCCESS"
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This returns one page of rows and sets recordCount through ByRef to the number of rows
    ''' matching the filter across all pages.
    ''' </summary>
    Public Function GetPagingStaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLStaging)

        ' Pages are zero-based. For example, pageIndex 2 with pageSize 10 gives start 20, so rows
        ' 21 to 30 are returned.
        Dim start As Integer = pageIndex * pageSize

        Dim lStaging As List(Of BLStaging)

        ' In VB a Nothing filter also equals String.Empty, so a Nothing filter takes this
        ' unfiltered branch.
        If filterCondition = String.Empty Then
            ' Skip and Take are applied to the PI_ERP_Staging query before projection. The count
            ' is taken over the full table.
            lStaging = GetReadOnlyData(DLStaging.GetAllStaging().Skip(start).Take(pageSize)).ToList()
            recordCount = DLStaging.GetAllStaging().Count
        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression string. It is parsed
            ' against BLStaging members, so it must use names such as dbStatus, not the column
            ' names.
            lStaging = GetReadOnlyData(DLStaging.GetAllStaging()).Where(filterCondition).Skip(start).Take(pageSize).ToList()
            ' The count runs the filtered query a second time, without paging, so recordCount is
            ' the total number of matches rather than the page size.
            recordCount = GetReadOnlyData(DLStaging.GetAllStaging()).Where(filterCondition).Count
        End If

        Return lStaging

    End Function

    ''' <summary>
    ''' This overload returns every staging row, mapped to BLStaging, with no paging.
    ''' </summary>
    Public Function GetStaging() As List(Of BLStaging)
        Return GetReadOnlyData(DLStaging.GetAllStaging()).ToList()
    End Function

    Public Function GetStagingByScheduleId(ByVal id_Schedule As Integer) As BLStaging
        ' A row with a null ScheduleId never matches, because the nullable comparison is not True.
        ' With several matches and no ordering, whichever row the query yields first is returned;
        ' with none, the result is Nothing.
        Return GetReadOnlyData(DLStaging.GetAllStaging()).Where(Function(a) a.dbScheduleId = id_Schedule).FirstOrDefault()
    End Function

    ''' <summary>
    ''' The projection stays an IQueryable, so later Where, Skip, Take and Count calls compose into
    ''' the same query. Each result is a new BLStaging, separate from any tracked entity, so
    ''' changing it does not alter the database; UpdateStaging is needed to save changes.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqQuery As IQueryable(Of PI_ERP_Staging)) As IQueryable(Of BLStaging)
        Return (From a In iqQuery
                Select New BLStaging With {.dbID = a.ID,
                                              .dbScheduleId = a.ScheduleId,
                                              .dbSalesOrderNumber = a.SalesOrderNumber,
                                              .dbDocumentPrinted = a.DocumentPrinted,
                                              .dbStatus = a.Status,
                                              .dbDescription = a.Description,
                                              .dbIsInvoiceUpdated = a.IsInvoiceUpdated,
                                              .dbIsCurrentAccountUpdated = a.IsCurrentAccountUpdated,
                                              .dbCreatedUserId = a.CreatedUserId,
                                              .dbCreatedDate = a.CreatedDate,
                                              .dbModifiedUserId = a.ModifiedUserId,
                                              .dbModifiedDate = a.ModifiedDate})

    End Function

    ''' <summary>
    ''' This uses the same column-to-property mapping as GetReadOnlyData but runs it over
    ''' DLStaging.GetStaging. It returns Nothing when no row has that ID.
    ''' </summary>
    Public Function GetStaging(ByVal StagingId As Long) As BLStaging
        Return (From a In DLStaging.GetStaging(StagingId)
                Select New BLStaging With {.dbID = a.ID,
                                              .dbScheduleId = a.ScheduleId,
                                              .dbSalesOrderNumber = a.SalesOrderNumber,
                                              .dbDocumentPrinted = a.DocumentPrinted,
                                              .dbStatus = a.Status,
                                              .dbDescription = a.Description,
                                              .dbIsInvoiceUpdated = a.IsInvoiceUpdated,
                                              .dbIsCurrentAccountUpdated = a.IsCurrentAccountUpdated,
                                              .dbCreatedUserId = a.CreatedUserId,
                                              .dbCreatedDate = a.CreatedDate,
                                              .dbModifiedUserId = a.ModifiedUserId,
                                              .dbModifiedDate = a.ModifiedDate}).FirstOrDefault()
    End Function

End Class
