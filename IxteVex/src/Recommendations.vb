' Serializable recommendation group: a group ID and name plus the list of recommendation names in
' it.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class Recommendations
    Private _GroupId As Long
    <DataMember()>
    Public Property GroupId As String
        Get
            Return _GroupId
        End Get
        Set(ByVal value As String)
            _GroupId = value
        End Set
    End Property
    <DataMember()>
    Public Property GroupName As String
    ''' <summary>
    ''' Not initialised, so it is Nothing until a list is assigned.
    ''' </summary>
    <DataMember()>
    Public Property RecommendationName As List(Of String)
End Class
