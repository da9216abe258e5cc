' A name and description pair, both plain strings set as given.
Imports System.Runtime.Serialization

Public Class TransparancyData
    <DataMember()>
    Public Property Name As String
    <DataMember()>
    Public Property Description As String
End Class
