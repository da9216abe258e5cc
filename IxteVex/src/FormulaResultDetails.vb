' Carries one formula detail value with the IDs of its results header and formula detail, as a
' serialisable contract. All three members are DataMembers with no initializers, so they read 0
' until set, unlike BLFormulaResultsDetails, whose fields start at MaxValue.
Imports System.Runtime.Serialization

<DataContract()>
Public Class FormulaResultDetails
    Inherits BaseBusiness
    Private _dbID_PI_FormulaResultsHeader As Long
    <DataMember()>
    Public Property dbID_PI_FormulaResultsHeader() As Long
        Get
            Return _dbID_PI_FormulaResultsHeader
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaResultsHeader = value
        End Set
    End Property

    Private _dbID_PI_FormulaDetails As Long
    <DataMember()>
    Public Property dbID_PI_FormulaDetails() As Long
        Get
            Return _dbID_PI_FormulaDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaDetails = value
        End Set
    End Property

    Private _dbFormulaValue As Decimal
    <DataMember()>
    Public Property dbFormulaValue() As Decimal
        Get
            Return _dbFormulaValue
        End Get
        Set(ByVal value As Decimal)
            _dbFormulaValue = value
        End Set
    End Property

End Class
