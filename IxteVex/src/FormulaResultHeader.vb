' Serialisable results header carrying the formula header ID, the computed result, the client and
' business vertical IDs, and its list of FormulaResultDetails. Only fields exposed through
' DataMember properties are serialised.
Imports System.Runtime.Serialization

<DataContract()>
Public Class FormulaResultHeader
    Inherits BaseBusiness
    Private _dbID_PI_FormulaHeader As Long
    <DataMember()>
    Public Property dbID_PI_FormulaHeader() As Long
        Get
            Return _dbID_PI_FormulaHeader
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaHeader = value
        End Set
    End Property

    Private _dbResultValue As Decimal
    <DataMember()>
    Public Property dbResultValue() As Decimal
        Get
            Return _dbResultValue
        End Get
        Set(ByVal value As Decimal)
            _dbResultValue = value
        End Set
    End Property

    ''' <summary>
    ''' Has neither a property nor a DataMember, so it is not serialised and cannot be read outside
    ''' the class. The same holds for _dbCreationDate.
    ''' </summary>
    Private _dbCreatorUserID As Long

    Private _dbCreationDate As Date

    Private _dbClientId As Integer
    <DataMember()>
    Public Property dbClientId() As Integer
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer)
            _dbClientId = value
        End Set
    End Property

    Private _dbBusinessverticalid As Long
    <DataMember()>
    Public Property dbBusinessverticalid() As Long
        Get
            Return _dbBusinessverticalid
        End Get
        Set(ByVal value As Long)
            _dbBusinessverticalid = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, so callers must set a list before adding details to it.
    ''' </summary>
    Private _FormulaDetail As List(Of FormulaResultDetails)
    <DataMember()>
    Public Property FormulaDetail() As List(Of FormulaResultDetails)
        Get
            Return _FormulaDetail
        End Get
        Set(ByVal value As List(Of FormulaResultDetails))
            _FormulaDetail = value
        End Set
    End Property

End Class
