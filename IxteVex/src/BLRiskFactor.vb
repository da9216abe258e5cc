Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex
''' <summary>
''' A data contract whose shared methods map DLRiskFactor rows (PI_TblMastRiskFactor) and their
''' scale links (PI_TblRiskFactorScale) into this class. The same class stands for a risk factor and
''' for one scale link, and dbScale and dbScaleId_PI_TblMastScale are filled only for links.
''' </summary>
<DataContract()> _
Public Class BLRiskFactor
    Inherits BaseBusiness

    '=========================================================================
    '== Begin : code added to provide editable fields in the review text
    'Description:-  Adding methods for risk factor option

    <DataMember()> _
    Public Property dbID() As Integer
        Get
            ' _dbID is a Long returned as Integer, so an id outside the Integer range fails the
            ' implicit narrowing with OverflowException. Values set through this property always
            ' fit.
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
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

    <DataMember()> _
     Public Property dbScale() As String
        Get
            Return _dbScale
        End Get
        Set(ByVal value As String)
            _dbScale = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScaleId_PI_TblMastScale() As Integer?
        Get
            ' The backing field is Long?. Nothing passes through unchanged, and any other value is
            ' narrowed with CInt, which overflows outside the Integer range.
            Dim l_ret As Long? = _dbScaleId_PI_TblMastScale
            If (l_ret Is Nothing) Then
                Return Nothing
            Else
                Return CInt(l_ret.GetValueOrDefault)
            End If
        End Get
        Set(ByVal value As Integer?)
            _dbScaleId_PI_TblMastScale = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserID() As Integer?
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierUserID() As Integer?
        Get
            Return _dbModifierUserID
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Only dbID and dbDescription are filled; the scale and user properties stay at their
    ''' defaults.
    ''' </summary>
    Public Shared Function GetAllRiskFactor() As List(Of BLRiskFactor)
        Return ( _
                From l_c In DLRiskFactor.GetAllRiskFactor _
                Select New BLRiskFactor With { _
                                        .dbID = l_c.ID, _
                                        .dbDescription = l_c.Description _
                                     }
              ).ToList
    End Function

    Public Shared Function InsertRiskFactor(pEntity As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long
        Dim l_RiskFactor = New PI_TblMastRiskFactor
        Dim RiskScalelist As List(Of PI_TblRiskFactorScale)
        ' Each item of Riskscale becomes one scale link that carries its own dbID as the risk
        ' factor id, not pEntity.dbID. An empty list yields no links, and a Nothing list throws
        ' ArgumentNullException from the LINQ query.
        RiskScalelist = (From i In Riskscale Select New PI_TblRiskFactorScale With _
             {.ScaleId_PI_TblMastScale = i.dbScaleId_PI_TblMastScale, .ID_PI_TblMastRiskFactor = i.dbID}).ToList()
        With l_RiskFactor
            .ID = pEntity.dbID
            .Description = pEntity.dbDescription
            .CreatorUserID = pEntity.dbCreatorUserID
        End With
        ' The header and its scale links go to DLRiskFactor together in one call, and its Long
        ' result is returned as is.
        Return DLRiskFactor.InsertRiskFactor(l_RiskFactor, RiskScalelist)

    End Function

    ''' <summary>
    ''' Each result is one scale link of the factor, with dbScale and dbDescription read through its
    ''' scale and risk factor navigation properties.
    ''' </summary>
    Public Shared Function GetAllRiskFactorScale(ByVal RiskFactorId As Integer) As List(Of BLRiskFactor)
        Return ( _
         From l_c In DLRiskFactor.GetAllRiskFactorScale(RiskFactorId) _
         Select New BLRiskFactor With { _
                                 .dbScaleId_PI_TblMastScale = l_c.ScaleId_PI_TblMastScale, _
        .dbScale = l_c.PI_TblMastScale.Description, _
                                 .dbDescription = l_c.PI_TblMastRiskFactor.Description, _
                                  .dbID = l_c.ID_PI_TblMastRiskFactor _
                                     }
       ).ToList
    End Function

    ''' <summary>
    ''' pOldCode is handed to DLRiskFactor.UpdateRiskFactor beside the new header and the rebuilt
    ''' scale links. The header carries the modifier instead of the creator, and the scale list is
    ''' mapped as in InsertRiskFactor.
    ''' </summary>
    Public Shared Function UpdateRiskFactor(pEntity As BLRiskFactor, pOldCode As Integer, Riskscale As List(Of BLRiskFactor)) As Long
        Dim l_RiskFactor = New PI_TblMastRiskFactor
        With l_RiskFactor
            .ID = pEntity.dbID
            .Description = pEntity.dbDescription
            .ModifierUserID = pEntity.dbModifierUserID
        End With
        Dim RiskscaleList As List(Of PI_TblRiskFactorScale)
        RiskscaleList = (From i In Riskscale Select New PI_TblRiskFactorScale With _
         {.ScaleId_PI_TblMastScale = i.dbScaleId_PI_TblMastScale, .ID_PI_TblMastRiskFactor = i.dbID}).ToList()
        Return DLRiskFactor.UpdateRiskFactor(l_RiskFactor, pOldCode, RiskscaleList)
    End Function

    Public Shared Function FilterRiskFactor(ByVal pDescription As String) As List(Of BLRiskFactor)
        Return ( _
            From l_c In DLRiskFactor.FilterRiskFactor(pDescription) _
            Select New BLRiskFactor With { _
                                    .dbID = l_c.ID, _
                                    .dbDescription = l_c.Description _
                                 }
          ).ToList
    End Function

    ''' <summary>
    ''' The code comes first and the description second, the same order that
    ''' DLRiskFactor.CheckDuplication takes.
    ''' </summary>
    Public Shared Function CheckDuplicationRisk(ByVal pCode As Integer, ByVal pDescription As String) As Integer
        Return DLRiskFactor.CheckDuplication(pCode, pDescription)
    End Function

    Public Shared Function DeleteRisk(ByVal pCode As Integer) As Integer
        Return CInt(DLRiskFactor.DeleteRisk(pCode))
    End Function

    ''' <summary>
    ''' Returns a list that is empty when DLRiskFactor.GetRiskFactor finds nothing; only dbID and
    ''' dbDescription are filled.
    ''' </summary>
    Public Shared Function GetRiskFactor(ByVal pCode As Integer) As List(Of BLRiskFactor)
        Return ( _
         From l_c In DLRiskFactor.GetRiskFactor(pCode) _
         Select New BLRiskFactor With { _
                                 .dbID = l_c.ID, _
                                 .dbDescription = l_c.Description _
                              }
       ).ToList
    End Function

    Public Shared Function GetPagingRiskFactor(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLRiskFactor)
        Dim l_ret As List(Of BLRiskFactor)
        recordCount = DLRiskFactor.GetAllRiskFactor.Count
        ' pageIndex is zero-based, so pageIndex 3 with pageSize 20 skips 60 rows and returns rows
        ' 61 to 80.
        Dim l_TotalSkip As Integer = pageIndex * pageSize
        ' A Nothing filter equals String.Empty in VB, so it also takes this unfiltered branch.
        ' Here recordCount is the count of all risk factors.
        If filterCondition = String.Empty Then
            l_ret = GetReadOnlyData(DLRiskFactor.GetAllRiskFactor().Skip(l_TotalSkip).Take(pageSize)).ToList()
            recordCount = DLRiskFactor.GetAllRiskFactor.Count
        Else
            ' The Dynamic LINQ filter is parsed against BLRiskFactor property names, for example
            ' dbDescription.Contains("fire"), which is why it runs after GetReadOnlyData. A
            ' malformed expression throws.
            l_ret = GetReadOnlyData(DLRiskFactor.GetAllRiskFactor()).Where(filterCondition).Skip(l_TotalSkip).Take(pageSize).ToList()
            ' A second query counts the filtered rows over all pages, so recordCount is the
            ' filtered total, not the page size.
            recordCount = GetReadOnlyData(DLRiskFactor.GetAllRiskFactor()).Where(filterCondition).Count
        End If
        Return l_ret
    End Function

    ''' <summary>
    ''' Returns a deferred projection of id and description only, so the Where, Skip, Take and Count
    ''' that callers add compose onto it before it runs.
    ''' </summary>
    Private Shared Function GetReadOnlyData(iqRiskFactor As IQueryable(Of PI_TblMastRiskFactor)) As IQueryable(Of BLRiskFactor)
        Return (From l_c In iqRiskFactor Select New BLRiskFactor With {
                                 .dbID = l_c.ID,
                                 .dbDescription = l_c.Description
                               })
    End Function
    '== End : code added to provide editable fields in the review text
    '=========================================================================

    Private _dbID As Long
    Private _dbDescription As String
    ''' <summary>
    ''' Starts as Nothing, so a factor read by GetAllRiskFactor, FilterRiskFactor or GetRiskFactor
    ''' reports no scale id.
    ''' </summary>
    Private _dbScaleId_PI_TblMastScale As Long? = Nothing
    Private _dbScale As String
    ''' <summary>
    ''' Both user ids start as Nothing. Only InsertRiskFactor reads the creator, and only
    ''' UpdateRiskFactor reads the modifier.
    ''' </summary>
    Private _dbCreatorUserID As Integer? = Nothing
    Private _dbModifierUserID As Integer? = Nothing

End Class
