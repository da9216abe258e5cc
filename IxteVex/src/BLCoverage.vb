#Region "Using"
Imports System.Web
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.Linq
Imports System.Linq
Imports System.Linq.Dynamic.Core
#End Region

#Region "Main Class"
''' <summary>
''' Business wrapper over PI_Coverage rows holding only an ID and a description. Each method maps
''' between the two shapes and leaves storage to DLCoverage.
''' </summary>
<DataContract()> _
Public Class BLCoverage
    Inherits BaseBusiness
    ' Make sure to decorate all values with the DataMember attribute
#Region "BL Properties"
    ''' <summary>
    ''' The backing field is Int64, but dbCoverageid is exposed as Integer. The getter converts with
    ''' CInt, which throws OverflowException for a value outside the Integer range.
    ''' </summary>
    Dim _dbCoverageid As Int64
    <DataMember()> _
    Public Property dbCoverageid() As Integer
        Get
            Return CInt(_dbCoverageid)
        End Get
        Set(ByVal value As Integer)
            _dbCoverageid = value
        End Set
    End Property

    Dim _dbDescription As String
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

#End Region

#Region "CRUD Methods"

    'Return list of Coverage
    Public Function GetAllCoverages() As List(Of BLCoverage)
        Dim iList = From CoverageItems In DLCoverage.GetAllCoverages
                    Select New BLCoverage With {.dbCoverageid = CoverageItems.Coverageid, _
                                              .dbDescription = CoverageItems.Description}

        Return iList.ToList
    End Function

    'Insert New Coverage
    Public Function InsertCoverages(ByVal entity As BLCoverage) As Long
        ' Only the ID and description are copied into a fresh PI_Coverage. The return value is
        ' whatever DLCoverage.InsertCoverages gives back.
        Dim iCoverage As New PI_Coverage()
        iCoverage.Coverageid = entity.dbCoverageid
        iCoverage.Description = entity.dbDescription
        InsertCoverages = DLCoverage.InsertCoverages(iCoverage)

    End Function

    'Update Coverage
    Public Function UpdateCoverages(ByVal entity As BLCoverage) As Long
        ' Uses the same two-field mapping as insert. The copied Coverageid is what the data layer
        ' receives to identify the row.
        Dim iCoverage As New PI_Coverage()
        iCoverage.Coverageid = entity.dbCoverageid
        iCoverage.Description = entity.dbDescription
        UpdateCoverages = DLCoverage.UpdateCoverages(iCoverage)
    End Function

    'Select Coverage
    Public Function GetCoverage(ByVal CoverageId As Int64) As List(Of BLCoverage)
        ' Returns a list rather than a single item; it is empty when no coverage has the ID.
        Dim iList = From CoverageItems In DLCoverage.GetCoverage(CoverageId)
                    Select New BLCoverage With {.dbCoverageid = CoverageItems.Coverageid, _
                                              .dbDescription = CoverageItems.Description}

        Return iList.ToList
    End Function

    'Delete Coverage
    Public Function DeleteCoverages(ByVal CoverageId As Int64) As String
        DeleteCoverages = DLCoverage.DeleteCoverages(CoverageId)
    End Function

    'Filter Coverage by description
    Public Function FilterCoverage(ByVal description As String) As List(Of BLCoverage)
        Dim iList = From CoverageItems In DLCoverage.FilterCoverage(description)
                    Select New BLCoverage With {.dbCoverageid = CoverageItems.Coverageid, _
                                              .dbDescription = CoverageItems.Description}

        Return iList.ToList
    End Function

    'Check Duplication for new Coverage
    Public Function CheckDuplicationForCoverage(ByVal description As String, ByVal CoverageId As Integer) As Integer
        ' The data layer's result is returned unchanged; the coverage's own ID is passed along
        ' with the description.
        CheckDuplicationForCoverage = DLCoverage.CheckDuplicationForCoverage(description, CoverageId)
    End Function

    'Paging BLCoverage
    Public Function GetPagingCoverage(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLCoverage)
        recordCount = DLCoverage.GetAllCoverages().Count()
        Dim returnList As List(Of BLCoverage)
        ' Pages are zero-based: pageIndex 3 with pageSize 10 gives iStartFrom 30, so rows 31 to 40
        ' are returned.
        Dim iStartFrom As Integer = pageIndex * pageSize

        ' With no filter, the page is cut on the data-layer query and recordCount is the full
        ' total. Otherwise filterCondition is a System.Linq.Dynamic.Core predicate string over
        ' BLCoverage properties (dbCoverageid, dbDescription). It is applied after projection, and
        ' recordCount counts only the matches.
        If filterCondition = String.Empty Then
            returnList = GetReadOnlyData( _
                            DLCoverage.GetAllCoverages().Skip(iStartFrom).Take(pageSize)).ToList()
            recordCount = DLCoverage.GetAllCoverages().Count()

        Else
            returnList = GetReadOnlyData(
                            DLCoverage.GetAllCoverages()).Where(
                                filterCondition).Skip(iStartFrom).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLCoverage.GetAllCoverages()).Where(filterCondition).Count()
        End If

        Return returnList
    End Function

    ' To select the required fields
    Private Function GetReadOnlyData(ByVal iqCoverage As IQueryable(Of PI_Coverage)) As IQueryable(Of BLCoverage)
        ' Deferred projection, so any Where, Skip or Take added after it is built onto the same
        ' query.
        Dim iList = From CoverageItems In iqCoverage
                    Select New BLCoverage With {.dbCoverageid = CoverageItems.Coverageid, _
                                                .dbDescription = CoverageItems.Description}
        Return iList
    End Function


#End Region

End Class
#End Region
