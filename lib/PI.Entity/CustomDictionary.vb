Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' One name/value pair of a dynamic form as the mobile app posts it (lstAttributeValues, lstTask,
    ''' lstInvoiceEntity ...): Key is the attribute's column or code, Value its value as text.
    ''' </summary>
    <DataContract()>
    Public Class CustomDictionary
        <DataMember()> Public Property Key As String
        <DataMember()> Public Property Value As String
    End Class

End Namespace
