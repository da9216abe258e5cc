' Holds one report row as a serializable data contract with names, a service date, a Carga value
' and a project id.
Namespace CHReports
    <Runtime.Serialization.DataContract()>
    Public Class BLRptServiceCarga
        Inherits BaseBusiness

        <Runtime.Serialization.DataMember()>
        Public Property ServiceName As String
        <Runtime.Serialization.DataMember()>
        Public Property ProjectName As String
        <Runtime.Serialization.DataMember()>
        Public Property GOName As String
        <Runtime.Serialization.DataMember()>
        Public Property ObjectName As String
        ''' <summary>
        ''' Defaults to Date.MaxValue, so an unassigned date serializes as the largest date rather
        ''' than the minimum.
        ''' </summary>
        <Runtime.Serialization.DataMember()>
        Public Property ServiceDate As Date = Date.MaxValue
        <Runtime.Serialization.DataMember()>
        Public Property Carga As Long
#Region " Relationships "

        ''' <summary>
        ''' As a plain Integer, this reads 0 when never set.
        ''' </summary>
        <Runtime.Serialization.DataMember()>
        Public Property ProjectId As Integer

#End Region


    End Class

End Namespace
