' Serializable observation column description whose ID is stored in a Long field but exposed as a
' String.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class ObservationCustomTable
    Private _ObserId As Long
    <DataMember()>
    Public Property ObserId As String
        Get
            Return _ObserId
        End Get
        Set(ByVal value As String)
            ' The text is converted implicitly to Long, so "42" stores 42 while empty or
            ' non-numeric text throws InvalidCastException.
            _ObserId = value
        End Set
    End Property
    <DataMember()>
    Public Property Description As String
    <DataMember()>
    Public Property ColumnType As Char
End Class
