''' <summary>
''' Carries per-diameter pipe length and welding figures, each paired with its minimum, for
''' serialization.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class TagChecklistExecutionValue
    <Runtime.Serialization.DataMember()> _
    Public Property Dia As String
    ''' <summary>
    ''' Every figure is nullable, so an unmeasured value serializes as null rather than zero.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property PipeLength As Nullable(Of Decimal)
    <Runtime.Serialization.DataMember()> _
    Public Property PipeLengthMinimum As Nullable(Of Decimal)
    <Runtime.Serialization.DataMember()> _
    Public Property ElectricWelding As Nullable(Of Decimal)
    <Runtime.Serialization.DataMember()> _
    Public Property ElectricWeldingMinimum As Nullable(Of Decimal)
    <Runtime.Serialization.DataMember()> _
    Public Property ManualWelding As Nullable(Of Decimal)
    <Runtime.Serialization.DataMember()> _
    Public Property ManualWeldingMinimum As Nullable(Of Decimal)
End Class
