' Serializable data-contract holder for three nullable decimal totals, each starting at zero
' rather than Nothing.
Imports System.Runtime.Serialization
<Serializable, DataContract()> _
Public Class BLCurrentAccountAmounts
    <DataMember()> _
    Public Property InspectionTotalAmount As Nullable(Of Decimal) = 0
    <DataMember()> _
    Public Property PaidTotalAmount As Nullable(Of Decimal) = 0
    <DataMember()> _
    Public Property BalanceTotalAmount As Nullable(Of Decimal) = 0
End Class
