Imports BralaVex
Imports System.Runtime.Caching
Imports PI.Utilities
Imports CH.Field.Service

Namespace CHReports
''' <summary>
''' A data contract that carries an entity's name, email and telephone together with a contact's
''' name, email and telephone. Each value is a string property with the DataMember attribute over a
''' private backing field. No property checks or changes its value, so whatever string is set,
''' Nothing included, is serialized as is.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLEntityWithContact
    ''' <summary>
    ''' These three fields describe the entity itself; all six fields stay Nothing until they are
    ''' set.
    ''' </summary>
    Private _EntityName As String
    Private _EntityEmail As String
    Private _EntityTelephone As String
    ''' <summary>
    ''' These three fields describe the contact and are kept apart from the entity's own email and
    ''' telephone, so both sets travel in one serialized object.
    ''' </summary>
    Private _ContactName As String
    Private _ContactEmail As String
    Private _ContactTelephone As String

    <System.Runtime.Serialization.DataMember()> _
    Public Property EntityName As String
        Get
            Return Me._EntityName
        End Get
        Set(value As String)
            Me._EntityName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property EntityEmail As String
        Get
            Return Me._EntityEmail
        End Get
        Set(value As String)
            Me._EntityEmail = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property EntityTelephone As String
        Get
            Return Me._EntityTelephone
        End Get
        Set(value As String)
            Me._EntityTelephone = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property ContactName As String
        Get
            Return Me._ContactName
        End Get
        Set(value As String)
            Me._ContactName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property ContactEmail As String
        Get
            Return Me._ContactEmail
        End Get
        Set(value As String)
            Me._ContactEmail = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property ContactTelephone As String
        Get
            Return Me._ContactTelephone
        End Get
        Set(value As String)
            Me._ContactTelephone = value
        End Set
    End Property
End Class
End Namespace
