' Serializable summary for one technician: counts of positive, negative and neutral results and of
' photos, with all five properties marked DataMember so each is serialized.
Imports System.Runtime.Serialization
Imports System.Data.Linq

<DataContract()>
Public Class InspectionStatisticsInformation
    <DataMember()>
    Public Property Technician As String

    <DataMember()>
    Public Property PositiveResultsCount As Integer

    <DataMember()>
    Public Property NegativeResultsCount As Integer

    <DataMember()>
    Public Property NeutralResultsCount As Integer

    <DataMember()>
    Public Property TotalPhotosCount As Integer
End Class
