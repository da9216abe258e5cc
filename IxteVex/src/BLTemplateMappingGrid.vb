' Supplies column lists for template mapping grids, project lists and bookmark-to-field mappings
' as serializable business objects. Each method asks a data-layer class, a database view or a
' stored procedure for rows or a result schema. It then projects them into new instances of its
' own class, so one class serves as both the service and a single list item. Bookmark mappings are
' read, filtered by bookmark name, and written back through the data layer after being matched
' against stored rows.
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.Utilities
Imports System.Data

''' <summary>
''' Each instance describes one column by name and type. The list methods create fresh instances and
''' leave the fields of the instance they are called on untouched.
''' </summary>
<Serializable()> <DataContract> _
Public Class BLTemplateMappingGrid
    Inherits BaseBusiness
    ''' <summary>
    ''' Created in the constructor and used by both relatorio methods; the other methods build their
    ''' own data access.
    ''' </summary>
    Private lobjDlTemplateMappingGrid As DLTemplateMappingGrid
    Sub New()
        lobjDlTemplateMappingGrid = New DLTemplateMappingGrid

    End Sub
    <DataMember()> _
    Public Property dbName() As String

    <DataMember()> _
    Public Property dbType() As String
    Public Function GetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
        Return (From a In lobjDlTemplateMappingGrid.GetRelatorioMappingViews()
                Select New BLTemplateMappingGrid With
                {
                    .dbName = a.ColumnName,
                    .dbType = a.ColumnType
                }).ToList()
    End Function
    ''' <summary>
    ''' Same projection as GetRelatorioMappingViews, but sorted by column name, whereas that method
    ''' keeps the data layer's order.
    ''' </summary>
    Public Function PIGetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
        Return (From a In lobjDlTemplateMappingGrid.PIGetRelatorioMappingViews()
                Select New BLTemplateMappingGrid With
              {
                  .dbName = a.ColumnName,
                  .dbType = a.ColumnType
              }).OrderBy(Function(a) a.dbName).ToList()
    End Function


    Public Function PIGetCertificateMappingViews() As List(Of BLTemplateMappingGrid)
        Dim lobjDataTable As DataTable
        Dim lobjDLShlokReport = New BralaVex.DLWelmeriaReportService()
        Dim db As New BrareVio
        Dim data = db.VW_CertificateDatas
        ' Comparing executionId with itself matches no rows, so only the view's column layout
        ' reaches the DataTable below.
        Dim data1 = (From cer In data Where cer.executionId <> cer.executionId).AsQueryable()
        lobjDataTable = New DataTable
        lobjDataTable = SHLOKDataConvert.ToDataTable(data1)

        ' The DataTable gives only column names here, so dbType is left empty and the list is
        ' sorted by name.
        Return (From col In lobjDataTable.Columns
                Select New BLTemplateMappingGrid With
                {
                    .dbName = col.ToString,
                    .dbType = ""
                }).OrderBy(Function(a) a.dbName).ToList()

    End Function
    Public Function PIGetInvoiceMappingViews() As List(Of BLTemplateMappingGrid)
        Dim lobjClient As New DLADOConnection()
        Dim dsData As New DataSet()
        If lobjClient.OpenConnection = True Then
            Dim strExec As String = "usp_GenerateInvoiceReceipt"
            Dim cmd As New SqlClient.SqlCommand(strExec, lobjClient.m_dbConnection)
            cmd.CommandType = CommandType.StoredProcedure
            ' A schedule id of 0 is passed, and only the column names of the first returned table
            ' are used, not its rows.
            cmd.Parameters.Add("@scheduleId", SqlDbType.Int).Value = 0
            dsData = lobjClient.ExecuteCommands(cmd)
        End If

        ' Columns come from the first result set only; as with certificates, dbType stays empty
        ' and names are sorted.
        Return (From col In dsData.Tables(0).Columns
                Select New BLTemplateMappingGrid With
                {
                    .dbName = col.ToString,
                    .dbType = ""
                }).OrderBy(Function(a) a.dbName).ToList()


    End Function

End Class

<Serializable()> <DataContract> _
Public Class BLQuantityRelease
    Inherits BaseBusiness

    ''' <summary>
    ''' Both dates default to Date.MinValue, so an unset date reads as that value rather than as
    ''' Nothing.
    ''' </summary>
    Private _dbStartDate As Date = Date.MinValue
    Private _dbEndDate As Date = Date.MinValue

    <DataMember()> _
    Public Property dbProjectName() As String

    <DataMember()> _
    Public Property dbProjectShortName() As String

    <DataMember()> _
    Public Property dbStartDate() As Date
        Set(ByVal value As Date)
            _dbStartDate = value
        End Set
        Get
            Return _dbStartDate
        End Get
    End Property

    <DataMember()> _
    Public Property dbEndDate() As Date
        Set(ByVal value As Date)
            _dbEndDate = value
        End Set
        Get
            Return _dbEndDate
        End Get
    End Property
    ''' <summary>
    ''' Defaults to Integer.MaxValue until GetProject fills it from the project's id.
    ''' </summary>
    <DataMember()> _
    Public Property dbProjectId() As Integer = Integer.MaxValue


    Public Shared Function GetProject() As List(Of BLQuantityRelease)

        Return (From a In DLProjects.GetAllProjects()
                Select New BLQuantityRelease With
                        {
                            .dbProjectId = a.ProjectId,
                            .dbProjectName = a.ProjectName,
                            .dbProjectShortName = a.ProjectShortName
                            }).ToList()

    End Function


End Class
<Serializable()> <DataContract> _
Public Class BLBookmarkConfigurationMapping
    Inherits BaseBusiness
    ''' <summary>
    ''' These defaults mark an unfilled item: dbID is Integer.MaxValue and both names are empty
    ''' strings rather than Nothing.
    ''' </summary>
    Sub New()
        dbID = Integer.MaxValue
        dbFieldName = String.Empty
        dbBookmarkName = String.Empty
    End Sub
    <DataMember()> _
    Public Property dbID() As Int32

    <DataMember()> _
    Public Property dbFieldName() As String

    <DataMember()> _
    Public Property dbBookmarkName() As String
    Public Shared Function GetBookmarkConfigMappingItem() As List(Of BLBookmarkConfigurationMapping)
        Return (From a In DLBookmarkConfigurationMapping.GetBookmarkMapping()
         Select New BLBookmarkConfigurationMapping With
             {
                 .dbID = a.ID,
                 .dbFieldName = a.FieldName,
                 .dbBookmarkName = a.BookmarkName
                     }).ToList()
    End Function

    Public Shared Function UpdateBookmarkConfigMapping(ByVal entityBookmarkMappingItem As List(Of BLBookmarkConfigurationMapping)) As Boolean
        Dim db As New BralaVex.BrareVio
        Dim lobjBookMarkConfigMap As New List(Of PI_BookmarkConfigurationMapping)
        ' The inner join on ID drops incoming items that have no stored row, and FieldName is
        ' taken from the stored row, so only bookmark names can change. Example: incoming {ID 5,
        ' bookmark "B"} against stored {ID 5, field "F"} yields {5, "F", "B"}, while an incoming
        ' ID 9 with no stored row is dropped.
        Dim lstEntityMappings = (From entityBookmark In entityBookmarkMappingItem
                                       Join dbBook In db.PI_BookmarkConfigurationMappings
                                        On entityBookmark.dbID Equals dbBook.ID
                                       Select New BralaVex.PI_BookmarkConfigurationMapping With
                                           {
                                               .ID = entityBookmark.dbID,
                                               .FieldName = dbBook.FieldName,
                                               .BookmarkName = entityBookmark.dbBookmarkName
                                           }).ToList()

        Return DLBookmarkConfigurationMapping.UpdateBookmarkMapping(lstEntityMappings)

    End Function

    Public Function GetMappingBookmarks(strBookmark As String) As List(Of BLBookmarkConfigurationMapping)
        ' Rows with a null bookmark name are excluded before the equality test.
        Return (From a In DLBookmarkConfigurationMapping.GetBookmarkMapping() Where a.BookmarkName IsNot Nothing AndAlso a.BookmarkName = strBookmark
          Select New BLBookmarkConfigurationMapping With {.dbID = a.ID, .dbFieldName = a.FieldName, .dbBookmarkName = a.BookmarkName}).ToList()

    End Function
    Public Function UpdateBookmark(ByVal intBookmarkId As Int64) As Boolean
        Dim objDL As New DLBookmarkConfigurationMapping()
        ' CInt throws an OverflowException for ids outside the Int32 range. Otherwise the method
        ' returns True whenever this call completes without an exception.
        objDL.UpdateBookmarkMapping(CInt(intBookmarkId))
        Return True
    End Function


End Class
