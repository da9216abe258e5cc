' Holds one department record (numeric ID, static code and description) as a data contract, so the
' DataContract serializer reads and writes it through the three public properties rather than the
' private fields.
Option Strict On

Imports System.Runtime.Serialization

#Region "BLPIDepartment"

<System.Runtime.Serialization.DataContract()>
Public Class BLPIDepartment

#Region "Variables"

    ''' <summary>
    ''' Stored as Int64 but only assigned from the Int32 setter, so CInt in the getter cannot
    ''' overflow.
    ''' </summary>
    Private _dbID As Int64
    Private _dbStaticCode As String
    Private _dbDescription As String

#End Region

#Region "Properties"

    ''' <summary>
    ''' An unset record serializes with ID 0 and Nothing for both strings.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Int32
        Get
            Return CInt(_dbID)
        End Get
        Set(ByVal value As Int32)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbStaticCode() As String
        Get
            Return _dbStaticCode
        End Get
        Set(ByVal value As String)
            _dbStaticCode = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
#End Region

End Class

#End Region
