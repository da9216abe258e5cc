' Business-layer object for coverage values tied to a project object. It carries data-contract
' properties and shared methods that map between these objects and BralaVex PI_CoverageValue rows
' through DLCoverageValues. Reads turn data-layer rows into new instances. Saves split a list into
' inserts and updates by dbID, and deletes first confirm the row exists. Fields start at their
' type's maximum value rather than zero.
Imports BralaVex
<System.Serializable()> _
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLCoverageValues
    Inherits BaseBusiness


#Region "Private Database Fields"

    ''' <summary>
    ''' InsertCoverageValues updates a row only when dbID is not 0, Long.MaxValue or Long.MinValue,
    ''' so a newly constructed object with this default is neither inserted nor updated until dbID
    ''' is set.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    Private _dbProjectObjctId As Integer = Integer.MaxValue
    Private _dbCoverageid_PI_Coverage As Integer = Integer.MaxValue
    ''' <summary>
    ''' The default is a non-null Decimal.MaxValue, not Nothing.
    ''' </summary>
    Private _dbCoverageValue As Decimal? = New Decimal?(Decimal.MaxValue)

#End Region

#Region "Foreign Key Field"

    ''' <summary>
    ''' Filled only by GetCoverageValues, from the linked PI_Coverage row's Description.
    ''' </summary>
    Private _dbDescription_PI_Coverage As String = String.Empty

#End Region

#Region "Properties"

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbProjectObjctId() As Integer
        Get
            Return _dbProjectObjctId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjctId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCoverageid_PI_Coverage() As Integer
        Get
            Return _dbCoverageid_PI_Coverage
        End Get
        Set(ByVal value As Integer)
            _dbCoverageid_PI_Coverage = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCoverageValue() As Decimal?
        Get
            Return _dbCoverageValue
        End Get
        Set(ByVal value As Decimal?)
            _dbCoverageValue = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription_PI_Coverage() As String
        Get
            Return _dbDescription_PI_Coverage
        End Get
        Set(ByVal value As String)
            _dbDescription_PI_Coverage = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' CInt throws OverflowException for ids outside Integer range. The results never set
    ''' dbProjectObjctId, so it keeps its Integer.MaxValue default unless the caller assigns it.
    ''' </summary>
    Public Shared Function GetCoverageValues(ByVal ProjectObjectId As Long) As List(Of BLCoverageValues)
        Return (From a In DLCoverageValues.GetCoverageValues(CInt(ProjectObjectId)) _
                    Select New BLCoverageValues With {.dbID = a.ID, .dbCoverageid_PI_Coverage = a.Coverageid_PI_Coverage, .dbCoverageValue = a.CoverageValue, .dbDescription_PI_Coverage = a.PI_Coverage.Description}).ToList

    End Function

    Public Shared Function InsertCoverageValues(ByVal lstCoverageValues As List(Of BLCoverageValues)) As Boolean

        Dim lstdbUpdate As List(Of BralaVex.PI_CoverageValue) = New List(Of BralaVex.PI_CoverageValue)
        Dim lstdbInsert As List(Of BralaVex.PI_CoverageValue) = New List(Of BralaVex.PI_CoverageValue)
        Dim _result As Boolean = False
        ' This context is used only for existence checks; all writes go through DLCoverageValues.
        Dim dbDataContext As BrareVio = New BrareVio
        Dim ExistingProjectObjectID As List(Of Integer) = New List(Of Integer)
        Dim ExistingPairs As List(Of KeyValuePair(Of Integer, Integer)) = New List(Of KeyValuePair(Of Integer, Integer))
        ' Each item costs one Count query. A pair is recorded whenever a stored row already has
        ' the same project object and coverage id, whatever the item's dbID.
        For Each item In lstCoverageValues
            Dim ProjectObjectID As Integer = item.dbProjectObjctId
            If (dbDataContext.PI_CoverageValues.Where(Function(a) a.ProjectObjectId = ProjectObjectID And a.Coverageid_PI_Coverage = item.dbCoverageid_PI_Coverage).Count > 0) Then
                ExistingProjectObjectID.Add(ProjectObjectID)
                ExistingPairs.Add(New KeyValuePair(Of Integer, Integer)(ProjectObjectID, item.dbCoverageid_PI_Coverage))
            End If
        Next
        ' Rows with dbID 0 are new; a row is skipped only when its project object and coverage
        ' pair was found above.
        lstdbInsert = lstCoverageValues.Where(Function(a) a._dbID = 0 And Not ExistingPairs.Contains(New KeyValuePair(Of Integer, Integer)(a.dbProjectObjctId, a.dbCoverageid_PI_Coverage))).Select(Function(a) New BralaVex.PI_CoverageValue With {.ProjectObjectId = a.dbProjectObjctId, .Coverageid_PI_Coverage = a.dbCoverageid_PI_Coverage, .CoverageValue = a.dbCoverageValue}).ToList

        ' _result becomes True if either list is non-empty. For items with dbID 0, 0 (pair already
        ' stored) and 57, one row is inserted and one updated, returning True. An empty input
        ' returns False.
        If lstdbInsert.Count > 0 Then
            DLCoverageValues.InsertCoverageValues(lstdbInsert)
            _result = True
        End If

        ' Unlike the insert filter, this one ignores ExistingPairs. A dbID 0 item whose pair
        ' exists lands in neither list and is silently dropped.
        lstdbUpdate = lstCoverageValues.Where(Function(a) a._dbID <> 0 AndAlso a._dbID <> Long.MaxValue AndAlso a._dbID <> Long.MinValue).Select(Function(a) New BralaVex.PI_CoverageValue With {.ID = a.dbID, .ProjectObjectId = a.dbProjectObjctId, .Coverageid_PI_Coverage = a.dbCoverageid_PI_Coverage, .CoverageValue = a.dbCoverageValue}).ToList

        If lstdbUpdate.Count > 0 Then
            DLCoverageValues.UpdateCoverageValues(lstdbUpdate)
            _result = True
        End If

        Return _result
    End Function

    ''' <summary>
    ''' Returns 0 when zero or several rows have this id; otherwise returns whatever
    ''' DLCoverageValues.DeleteCoverageValue returns.
    ''' </summary>
    Public Shared Function DeleteCoverageValue(ByVal CoverageValueId As Long) As Long
        Dim dbDataContext As BrareVio = New BrareVio
        If (dbDataContext.PI_CoverageValues.Where(Function(a) a.ID = CoverageValueId).Count) = 1 Then
            Return DLCoverageValues.DeleteCoverageValue(CoverageValueId)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns False for any input and touches no data; changes to existing rows are saved through
    ''' InsertCoverageValues.
    ''' </summary>
    Public Shared Function UpdateCoverageValues(ByVal lstCoverageValues As List(Of BLCoverageValues)) As Boolean
        Return False
    End Function


End Class
