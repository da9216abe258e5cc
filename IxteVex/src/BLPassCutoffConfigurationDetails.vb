Imports System.Data.Linq
Imports System.Runtime.Serialization

''' <summary>
''' DataContract serialization takes only members marked DataMember, so the private fields here that
''' have no property are left out of the serialized form.
''' </summary>
<DataContract>
Public Class BLPassCutoffConfigurationDetails
    Inherits BaseBusiness

    <DataMember>
    Public Property dbID() As Integer
        Get
            Return Me._dbID
        End Get
        Set(ByVal Value As Integer)
            Me._dbID = Value
        End Set
    End Property

    Private _dbID As Long

    <DataMember>
    Public Property dbID_PIConfig() As Integer
        Get
            Return Me._dbID_PIConfig
        End Get
        Set(ByVal Value As Integer)
            Me._dbID_PIConfig = Value
        End Set
    End Property

    Private _dbID_PIConfig As Long

    Private _dbDescription As String

    <DataMember>
    Public Property Operation() As String
        Get
            Return _Operation
        End Get
        Set(ByVal Value As String)
            _Operation = Value
        End Set
    End Property

    <DataMember>
    Public Property dbNegativeResponseCount() As Integer
        Get
            Return Me._dbNegativeResponseCount
        End Get
        Set(ByVal Value As Integer)
            Me._dbNegativeResponseCount = Value
        End Set
    End Property

    Private _dbNegativeResponseCount As Integer

    Private _dbMinScore As Integer

    Private _dbCreatorUserId As Integer

    Private _dbCreationDate As Date

    Private _dbModifierUserId As System.Nullable(Of Integer) = Nothing

    Private _dbModifiedDate As System.Nullable(Of Date) = Nothing


    <DataMember>
    Public Property dbResult() As String
        Get
            Return Me._dbResult
        End Get
        Set(ByVal Value As String)
            Me._dbResult = Value
        End Set
    End Property

    Private _dbResult As String

    Private _dbResultValue As String

    Private _ProductDesc As String

    ''' <summary>
    ''' This holds the single character behind Operation; changing its type changes what a round
    ''' trip through that property returns.
    ''' </summary>
    Private _Operation As Char
    Private _ResultValue As Char

    Private _ID_Product As System.Nullable(Of Integer) = Nothing

    Private _displayText As String

    <DataMember>
    Public Property DisplayText() As String
        Get
            Return Me._displayText
        End Get
        Set(ByVal Value As String)
            Me._displayText = Value
        End Set
    End Property

    Private _dbSortOrder As System.Nullable(Of Integer) = Nothing

End Class
