Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Data-contract business object for a scale row. Only the members marked DataMember are
''' serialized, and the shared methods convert between this object and the PI_TblMastScale rows
''' supplied by DLScale.
''' </summary>
<DataContract()> _
Public Class BLScale
    Inherits BaseBusiness
    '=========================================================================
    '== Begin : code added to display formulation value & risk factors choice
    'Description:-  Adding methods for Scale options of Factor & Risk factor

#Region "Properties"
    <DataMember()> _
    Public Property dbScaleId() As Integer
        Get
            Return _dbScaleId
        End Get
        Set(ByVal value As Integer)
            _dbScaleId = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable numeric value of the scale, mapped to and from the Scale field of PI_TblMastScale.
    ''' </summary>
    <DataMember()> _
     Public Property dbScale() As Nullable(Of Decimal)
        Get
            Return _dbScale
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbScale = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The report texts and the colour code pass through every mapping unchanged, and nothing in
    ''' this class validates or trims them.
    ''' </summary>
    <DataMember()> _
     Public Property dbReportDisplayText() As String
        Get
            Return _dbReportDisplayText
        End Get
        Set(ByVal value As String)
            _dbReportDisplayText = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbReportShortDisplayText() As String
        Get
            Return _dbReportShortDisplayText
        End Get
        Set(ByVal value As String)
            _dbReportShortDisplayText = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbColorCode() As String
        Get
            Return _dbColorCode
        End Get
        Set(ByVal value As String)
            _dbColorCode = value
        End Set
    End Property

#End Region

#Region "Methods"
    ' WS call for Scale list'
    Public Shared Function GetAllScale() As List(Of BLScale)
        ' Projects every row from DLScale.GetAllScales into a new BLScale and runs the query with
        ' ToList, so callers get a list and not a live query.
        Return ( _
               From l_c In DLScale.GetAllScales _
               Select New BLScale With { _
                                       .dbScaleId = l_c.ScaleId, _
                                       .dbDescription = l_c.Description, _
                                       .dbScale = l_c.Scale, _
                                       .dbReportDisplayText = l_c.ReportDisplayText, _
                                       .dbReportShortDisplayText = l_c.ReportShortDisplayText, _
                                       .dbColorCode = l_c.ColorCode _
                                      }
             ).ToList
    End Function

    ' WS call for Insert the Scale'
    Public Shared Function InsertScale(ByVal entity As BLScale) As Long
        ' Builds a new PI_TblMastScale by copying all six values, the id included, and returns the
        ' Long result of DLScale.InsertScale unchanged.
        Dim Scale As New PI_TblMastScale

        '*** Save the ScaleId4

        With Scale
            .ScaleId = entity.dbScaleId
            .Scale = entity.dbScale
            .Description = entity.dbDescription
            .ReportDisplayText = entity.dbReportDisplayText
            .ReportShortDisplayText = entity.dbReportShortDisplayText
            .ColorCode = entity.dbColorCode
        End With

        Return DLScale.InsertScale(Scale)
    End Function

    ' WS call for update the Scale'
    Public Shared Function UpdateScale(ByVal entity As BLScale) As Long
        ' Copies the fields the same way as InsertScale; the copied ScaleId goes to
        ' DLScale.UpdateScale together with the other values.
        Dim Scale As New PI_TblMastScale

        '*** Save the ScaleId4

        With Scale
            .ScaleId = entity.dbScaleId
            .Scale = entity.dbScale
            .Description = entity.dbDescription
            .ReportDisplayText = entity.dbReportDisplayText
            .ReportShortDisplayText = entity.dbReportShortDisplayText
            .ColorCode = entity.dbColorCode
        End With

        Return DLScale.UpdateScale(Scale)

    End Function

    ' WS call for Get the Scale List by code'
    Public Shared Function GetScale(ByVal ScaleId As Long) As List(Of BLScale)
        ' Returns a list and not a single object; when DLScale.GetScale yields no rows, the result
        ' is an empty list.
        Return ( _
              From l_c In DLScale.GetScale(ScaleId) _
              Select New BLScale With { _
                                      .dbScaleId = l_c.ScaleId, _
                                      .dbDescription = l_c.Description, _
                                      .dbScale = l_c.Scale, _
                                      .dbReportDisplayText = l_c.ReportDisplayText, _
                                      .dbReportShortDisplayText = l_c.ReportShortDisplayText, _
                                      .dbColorCode = l_c.ColorCode _
            }
            ).ToList
    End Function

    ' WS call for Delete the Scale'
    Public Shared Function DeleteScale(ByVal ScaleId As Long) As String
        ' The string from DLScale.DeleteScale is returned as it is, with no interpretation here.
        Return DLScale.DeleteScale(ScaleId)
    End Function

    'Filter function
    Public Shared Function FilterScale(ByVal description As String) As List(Of BLScale)
        Return ( _
               From l_c In DLScale.FilterScale(description) _
               Select New BLScale With { _
                                       .dbScaleId = l_c.ScaleId, _
                                       .dbDescription = l_c.Description, _
                                       .dbScale = l_c.Scale, _
                                       .dbReportDisplayText = l_c.ReportDisplayText, _
                                       .dbReportShortDisplayText = l_c.ReportShortDisplayText, _
                                       .dbColorCode = l_c.ColorCode _
               }
             ).ToList
    End Function


    'Duplication function
    Public Shared Function CheckDuplicationForScale(ByVal description As String, ByVal p_ScaleVal As Decimal, ByVal ScaleId As Integer, ByRef p_DupRest As Char) As Integer
        ' All four arguments are forwarded to the data layer, and p_DupRest is ByRef so the caller
        ' can receive a second result besides the Integer.
        CheckDuplicationForScale = DLScale.CheckDuplicationForScale(description, p_ScaleVal, ScaleId, p_DupRest)
    End Function


    ''' <summary>
    ''' pageIndex is zero-based and the skip is pageIndex times pageSize, so pageIndex 2 with
    ''' pageSize 10 skips 20 rows and returns rows 21 to 30; recordCount goes back ByRef for the
    ''' pager.
    ''' </summary>
    Public Shared Function GetPagingScale(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLScale)
        Dim l_ret As List(Of BLScale)
        ' Both branches below overwrite this count, so the caller receives the value set inside
        ' the branch.
        recordCount = DLScale.GetAllScales.Count
        ' Under Visual Basic's default overflow checking, a product too large for Integer throws
        ' OverflowException rather than wrapping.
        Dim l_TotalSkip As Integer = pageIndex * pageSize
        ' In Visual Basic a filterCondition of Nothing also compares equal to String.Empty, so it
        ' takes the unfiltered branch.
        If filterCondition = String.Empty Then
            ' With no filter, Skip and Take run on the data-layer query before projection, and the
            ' count is the full table count.
            l_ret = GetReadOnlyData(DLScale.GetAllScales().Skip(l_TotalSkip).Take(pageSize)).ToList()
            recordCount = DLScale.GetAllScales.Count
        Else
            ' The filter is a System.Linq.Dynamic.Core expression string applied after projection,
            ' so it must name BLScale properties such as dbDescription; paging then applies to the
            ' filtered rows.
            l_ret = GetReadOnlyData(DLScale.GetAllScales()).Where(filterCondition).Skip(l_TotalSkip).Take(pageSize).ToList()
            ' A separate count over the same filtered query gives the total of matching rows, not
            ' the size of the page.
            recordCount = GetReadOnlyData(DLScale.GetAllScales()).Where(filterCondition).Count
        End If
        Return l_ret
    End Function

    ''' <summary>
    ''' Returns an unexecuted IQueryable projection, so the Where, Skip, Take and Count that
    ''' GetPagingScale adds compose onto one query before it runs.
    ''' </summary>
    Private Shared Function GetReadOnlyData(iqScale As IQueryable(Of PI_TblMastScale)) As IQueryable(Of BLScale)
        Return (From l_c In iqScale Select New BLScale With {
                                              .dbScaleId = l_c.ScaleId, _
                                              .dbDescription = l_c.Description, _
                                              .dbScale = l_c.Scale, _
                                              .dbReportDisplayText = l_c.ReportDisplayText, _
                                             .dbReportShortDisplayText = l_c.ReportShortDisplayText, _
                                             .dbColorCode = l_c.ColorCode _
                                      })
    End Function
#End Region

    '== End : code added to display formulation value & risk factors choice
    '=========================================================================
    Private _dbScaleId As Long = 0
    ''' <summary>
    ''' New instances start with a scale of 0, not Nothing, so an object built without setting
    ''' dbScale sends 0 to InsertScale or UpdateScale.
    ''' </summary>
    Private _dbScale As Nullable(Of Decimal) = 0
    ''' <summary>
    ''' String fields default to empty, so unset text properties are copied as empty strings rather
    ''' than Nothing.
    ''' </summary>
    Private _dbDescription As String = String.Empty
    Private _dbReportDisplayText As String = String.Empty
    Private _dbReportShortDisplayText As String = String.Empty
    Private _dbColorCode As String = String.Empty
End Class
