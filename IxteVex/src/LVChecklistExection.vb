' Pairs an execution identifier with an optional date in a serializable data-contract object that
' holds no logic.
Imports System.Runtime.Serialization


<Serializable()>
    <DataContract()> _
Public Class LVChecklistExection
#Region "Public Properties"

        <DataMember()> _
        Public Property ExecutionId() As Long
        <DataMember()> _
        Public Property InspectionDate() As Date?
#End Region

    End Class
