' Serializable data contract for one messaging-group member, with no behaviour of its own;
' dbGroupId is nullable and starts as Nothing, while the other Integer members start at 0.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization


<DataContract()>
Public Class BLInternalMessagingGroupMembers
    Inherits BaseBusiness
    <DataMember()> Property dbGroupMemberId As Integer
    <DataMember()> Property dbGroupId As Integer? = Nothing
    <DataMember()> Property dbEmployeeId As Integer
    <DataMember()> Property dbMessageStatus As String
    <DataMember()> Property dbIsMessageRead As Boolean
    <DataMember()> Property dbIsReceiverDelete As Boolean
    <DataMember()> Property dbUploadedFile As String

End Class
