' Pairs one formula detail id with the value the caller supplies for it. CalculateFormula matches
' ParameterKey against each "D" piece's dbID, and InsertFormulaResults stores the key as the
' detail row's formula detail id.
Imports BralaVex
Imports System.Runtime.Serialization
<DataContract()> _
Public Class FormulaParameterValues
    Inherits BaseBusiness

    ''' <summary>
    ''' Must equal a formula configuration detail's dbID to be picked up. Otherwise that piece
    ''' evaluates as 0.
    ''' </summary>
    Private _parameterKey As Long
    Private _parameterValue As Decimal

    <DataMember()> _
    Public Property ParameterKey() As Long
        Get
            Return _parameterKey
        End Get
        Set(ByVal value As Long)
            _parameterKey = value
        End Set
    End Property

    <DataMember()> _
    Public Property ParameterValue() As Decimal
        Get
            Return _parameterValue
        End Get
        Set(ByVal value As Decimal)
            _parameterValue = value
        End Set
    End Property

End Class
