' Extends BLAgendamentor with data-contract properties, so a DataContractSerializer writes only
' the members marked DataMember below.
Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class BLGetAgendamentor
    Inherits BLAgendamentor
    ''' <summary>
    ''' Not marked DataMember, so it is left out of serialized output.
    ''' </summary>
    Private _dbProjectName As String
    Private Shared intTempgen As Long

    Public Sub New()
        MyBase.New()
        ' The field is Shared, so each new instance resets it for all instances.
        intTempgen = Long.MaxValue
    End Sub

    ''' <summary>
    ''' Starts as the text of Integer.MaxValue, "2147483647", through implicit conversion.
    ''' </summary>
    <DataMember()> _
    Public Property dbObjectName() As String = Integer.MaxValue

    <DataMember()> _
    Public Property dbTechnicoName() As String = Integer.MaxValue

    <DataMember()> _
    Public Property dbServiceId() As Nullable(Of Integer) = Nothing

    <DataMember()> _
    Public Property dbAgendamentorStatus() As String

    <DataMember()> _
    Public Property dbProjectObjectName() As String

    <DataMember()> _
    Public Property ObjectHierarchy() As String

    <DataMember()> _
    Public Property dbServiceName() As String

    <DataMember()> _
    Public Property displayStartTime() As String

    <DataMember()> _
    Public Property displayEndTime() As String

    <DataMember()> _
    Public Property Ids() As String

    <DataMember()> _
    Public Property Carga() As Nullable(Of Decimal) = Nothing

End Class
