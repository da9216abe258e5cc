Imports LORLARIA.Business
Imports BralaVex
Imports System.Web
Imports LORLARIA.UserManagement.Data
''' <summary>
''' Serializable carrier for a postal code record: id, code, locality and address. Only members
''' marked DataMember take part in data-contract serialization.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class PostalcodeIpad
    ''' <summary>
    ''' Fields start as 0 or Nothing until they are assigned through their properties.
    ''' </summary>
    Private _dbID As Long
    Private _dbCode As String
    Private _dbLocality As String
    Private _dbAddress As String

    ''' <summary>
    ''' This empty constructor lets callers create an instance and then fill its properties one at a
    ''' time, for example with an object initializer.
    ''' </summary>
    Public Sub New()
    End Sub
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(value As Long)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(value As String)
            _dbAddress = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(value As String)
            _dbCode = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbLocality() As String
        Get
            Return _dbLocality
        End Get
        Set(value As String)
            _dbLocality = value
        End Set
    End Property

End Class
