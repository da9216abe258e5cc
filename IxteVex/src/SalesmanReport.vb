' One salesman summary row: a name, an inspection count as Long and a Decimal price.
Imports System.Runtime.Serialization

Public Class SalesmanReport
    Private _Salemanname As String
    <DataMember()>
    Public Property Salemanname As String
        Get
            Return _Salemanname
        End Get
        Set(value As String)
            _Salemanname = value
        End Set
    End Property
    ''' <summary>
    ''' The Long and Decimal fields start at 0, so a row that is never filled in reads as zero
    ''' inspections at a price of 0.
    ''' </summary>
    Private _InspectionCount As Long
    <DataMember()>
    Public Property InspectionCount As Long
        Get
            Return _InspectionCount
        End Get
        Set(value As Long)
            _InspectionCount = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; it is not derived from InspectionCount.
    ''' </summary>
    Private _Price As Decimal

    <DataMember()>
    Public Property Price As Decimal
        Get
            Return _Price
        End Get
        Set(value As Decimal)
            _Price = value
        End Set
    End Property

End Class
