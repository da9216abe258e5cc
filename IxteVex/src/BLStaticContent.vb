Imports System.Runtime.Serialization
Imports BralaVex
Imports System.ServiceModel
Imports System.Linq.Dynamic.Core
Imports SHLOK.Utilities
Imports PI.TranslationLayer

<DataContract()>
Public Class BLStaticContent
    Inherits BaseBusiness


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Starts at Integer.MaxValue rather than 0, so an object whose id was never set passes
    ''' Integer.MaxValue, not 0, as the content id to the bookmark duplicate check during insert or
    ''' update.
    ''' </summary>
    Private _dbID As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbID As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Insert and update narrow this value with CInt before the duplicate check, so it must be set
    ''' to a value within Integer range first; the Long.MaxValue default makes CInt throw
    ''' OverflowException.
    ''' </summary>
    Private _dbID_PI_ReportGeneration As Long = Long.MaxValue
    <DataMember()> _
    Public Property dbID_PI_ReportGeneration As Long
        Get
            Return _dbID_PI_ReportGeneration
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ReportGeneration = value
        End Set
    End Property


    Private _dbBookmark As String
    <DataMember()> _
    Public Property dbBookmark As String
        Get
            Return _dbBookmark
        End Get
        Set(ByVal value As String)
            _dbBookmark = value
        End Set
    End Property

    Private _dbStaticContent As String
    <DataMember()> _
    Public Property dbStaticContent As String
        Get
            Return _dbStaticContent
        End Get
        Set(ByVal value As String)
            _dbStaticContent = value
        End Set
    End Property

    Private _dbBookmarkHeading As String
    <DataMember()> _
    Public Property dbBookmarkHeading As String
        Get
            Return _dbBookmarkHeading
        End Get
        Set(ByVal value As String)
            _dbBookmarkHeading = value
        End Set
    End Property

    ''' <summary>
    ''' Returns one page of a report's bookmark contents and, through recordCount, the total number
    ''' of rows that match before paging. In VB a Nothing filter compares equal to String.Empty, so
    ''' it takes the unfiltered branch too.
    ''' </summary>
    Public Shared Function GetStaticContentPagingData(ByVal RptGenId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLStaticContent)
        Dim lstData As List(Of BLStaticContent)
        ' Turns the zero-based page number into a skip count: for example, page 2 with page size
        ' 10 skips 20 rows and takes rows 21 to 30.
        pageIndex = pageIndex * pageSize
        If filterContition = String.Empty Then
            recordCount = DLStaticContent.GetData(RptGenId).Count()
            ' Without a filter, the raw rows are paged first and only the page's rows are
            ' projected.
            lstData = GetStaticContentData(DLStaticContent.GetData(RptGenId).Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' The dynamic filter is applied after projection, so the filter string must name
            ' BLStaticContent members such as dbBookmark, not entity columns. Count and page are
            ' built from separate GetData calls.
            recordCount = GetStaticContentData(DLStaticContent.GetData(RptGenId)).Where(filterContition).Count()
            lstData = GetStaticContentData(DLStaticContent.GetData(RptGenId)).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
        End If
        Return lstData
    End Function

    ''' <summary>
    ''' Writes only when the duplicate check returns 0. On a clash nothing is written and the caller
    ''' gets its own dbID back, with messageKey set to "Duplication". Otherwise it gets the data
    ''' layer's result narrowed to Integer.
    ''' </summary>
    Public Shared Function InsertStaticContent(ByVal pStaticContent As BLStaticContent, ByRef messageKey As String) As Integer
        Dim objStaticContent As New PI_ReportBookMarkContent
        If CheckDuplicationBookMark(pStaticContent.dbBookmark, CInt(pStaticContent.dbID_PI_ReportGeneration), pStaticContent.dbID) = 0 Then
            messageKey = "LowercaseAddeds"
            ' Copies the business fields onto a fresh entity, because the data layer takes
            ' PI_ReportBookMarkContent, not this class.
            MapToLinqEntity(pStaticContent, objStaticContent)
            Return CInt(DLStaticContent.InsertStaticContent(objStaticContent))
        Else
            messageKey = "Duplication"
            Return pStaticContent.dbID
        End If
    End Function

    ''' <summary>
    ''' Follows the same check-then-write flow as InsertStaticContent, differing only in the message
    ''' key and in calling the data layer's update.
    ''' </summary>
    Public Shared Function UpdateStaticContent(ByVal pStaticContent As BLStaticContent, ByRef messageKey As String) As Integer
        Dim objStaticContent As New PI_ReportBookMarkContent
        If CheckDuplicationBookMark(pStaticContent.dbBookmark, CInt(pStaticContent.dbID_PI_ReportGeneration), pStaticContent.dbID) = 0 Then
            messageKey = "LowerUpdate"
            MapToLinqEntity(pStaticContent, objStaticContent)
            Return CInt(DLStaticContent.UpdateStaticContent(objStaticContent))
        Else
            messageKey = "Duplication"
            Return pStaticContent.dbID
        End If
    End Function

    ''' <summary>
    ''' Forwards to the data layer; both callers treat a result of 0 as "no clashing bookmark".
    ''' </summary>
    Private Shared Function CheckDuplicationBookMark(ByVal value As String, ByVal ID_PI_ReportGeneration As Integer, ByVal ContentId As Integer) As Integer
        Return DLStaticContent.CheckDuplicationBookMark(value, ID_PI_ReportGeneration, ContentId)
    End Function

    ''' <summary>
    ''' Projection used only for paged lists. The heading is cut to its first 50 characters for
    ''' display, and StaticContent is cast to String.
    ''' </summary>
    Private Shared Function GetStaticContentData(ByVal iqStaticContent As IQueryable(Of PI_ReportBookMarkContent)) As IQueryable(Of BLStaticContent)
        Return (From a In iqStaticContent
                Select New BLStaticContent() With
                    {
                        .dbID = a.ID,
                        .dbBookmark = a.Bookmark,
                        .dbID_PI_ReportGeneration = a.ID_PI_ReportGeneration,
                        .dbBookmarkHeading = a.BookmarkHeading.Substring(0, 50),
                        .dbStaticContent = CType(a.StaticContent, String)
                })
    End Function

    ''' <summary>
    ''' Same projection as GetStaticContentData, except the full heading is kept. The single-record
    ''' and per-report lookups use this one.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqStaticContent As IQueryable(Of PI_ReportBookMarkContent)) As IQueryable(Of BLStaticContent)
        Return (From a In iqStaticContent
                Select New BLStaticContent() With
                    {
                        .dbID = a.ID,
                        .dbBookmark = a.Bookmark,
                        .dbID_PI_ReportGeneration = a.ID_PI_ReportGeneration,
                        .dbBookmarkHeading = a.BookmarkHeading,
                        .dbStaticContent = CType(a.StaticContent, String)
                })
    End Function

    ''' <summary>
    ''' Filters on ID before projecting, so the result holds the matching row or is empty.
    ''' </summary>
    Public Shared Function GetStaticContent(ByVal pContentId As Integer) As List(Of BLStaticContent)
        Return GetReadOnlyData((From a In DLStaticContent.GetData()
                                Where a.ID = pContentId
                                 Select a)).ToList()
    End Function

    ''' <summary>
    ''' Returns every content row of one report generation, with full headings and no paging.
    ''' </summary>
    Public Shared Function GetStaticReportGenData(ByVal pReportGenId As Integer) As List(Of BLStaticContent)
        Return GetReadOnlyData((From a In DLStaticContent.GetData()
                                Where a.ID_PI_ReportGeneration = pReportGenId
                                 Select a)).ToList()
    End Function

    ''' <summary>
    ''' Passes the id straight through and returns the data layer's result unchanged.
    ''' </summary>
    Public Shared Function DeleteStaticContent(ByVal pStaticContentId As Int64) As Int64
        Return DLStaticContent.DeleteStaticContent(pStaticContentId)
    End Function

End Class
