' Holds one record's values as plain properties on a BaseBusiness subclass, with no logic beyond
' storing and returning them. Each property reads and writes only its own private backing field,
' so no property affects another and no call order is required. The DataContract attribute,
' together with the DataMember mark on every property, lets a DataContract serializer carry all
' thirteen values.
Imports PI.Utilities
Imports PI.Connector
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports PI.TranslationLayer.Infrastructure
Imports PI.TranslationLayer.Services
Imports PI.TranslationLayer.Ordering
Imports System.Windows
Imports System.Data.SqlClient

''' <summary>
''' Because the class opts in with DataContract, members without DataMember would be left out of
''' serialization; every property here carries it, so a new property needs the attribute too if it
''' must be serialized.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class DocNoManagerChild : Inherits BaseBusiness

#Region "Constructor"
    ''' <summary>
    ''' Only delegates to the BaseBusiness constructor, so fields start at their type defaults:
    ''' numeric ones read 0, strings Nothing, and nullable ones have no value until set.
    ''' </summary>
    Public Sub New()
        ' object intializer
        MyBase.New()

    End Sub
#End Region

#Region "Scalar properties"
    ''' <summary>
    ''' The setters below do no validation, so negative numbers, zero or Nothing strings are stored
    ''' exactly as given.
    ''' </summary>
    Private _dbId As Long
    Private _dbValueType As String
    Private _dbValue As String
    ''' <summary>
    ''' Start and running values are plain storage: nothing in this class compares or advances them,
    ''' so any increment must be done by the caller before assigning dbRunningNumber.
    ''' </summary>
    Private _dbStartNo As Long
    Private _dbRunningNumber As Long
    Private _dbSortOrder As Integer
    Private _dbEntityId As Integer
    ''' <summary>
    ''' Nullable so a row can exist without a master link; check HasValue before reading Value,
    ''' which throws InvalidOperationException when empty.
    ''' </summary>
    Private _dbId_DocNoManagerMaster As Nullable(Of Long)
    Private _dbCreateUserId As Nullable(Of Integer)
    ''' <summary>
    ''' Audit fields are nullable so an unset timestamp stays empty instead of becoming
    ''' DateTime.MinValue, the default a plain DateTime would take.
    ''' </summary>
    Private _dbCreatedDate As Nullable(Of DateTime)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)
    Private _dbObjectId As Long

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbId() As Long
        Get
            Return Me._dbId
        End Get
        Set(ByVal value As Long)
            Me._dbId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbValue() As String
        Get
            Return Me._dbValue
        End Get
        Set(ByVal value As String)
            Me._dbValue = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbValueType() As String
        Get
            Return Me._dbValueType
        End Get
        Set(ByVal value As String)
            Me._dbValueType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbStartNo() As Long
        Get
            Return Me._dbStartNo
        End Get
        Set(ByVal value As Long)
            Me._dbStartNo = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRunningNumber() As Long
        Get
            Return Me._dbRunningNumber
        End Get
        Set(ByVal value As Long)
            Me._dbRunningNumber = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbSortOrder() As Integer
        Get
            Return Me._dbSortOrder
        End Get
        Set(ByVal value As Integer)
            Me._dbSortOrder = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEntityId() As Integer
        Get
            Return Me._dbEntityId
        End Get
        Set(ByVal value As Integer)
            Me._dbEntityId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbObjectId() As Long
        Get
            Return Me._dbObjectId
        End Get
        Set(ByVal value As Long)
            Me._dbObjectId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the nullable as it is, so callers get an empty value rather than 0 when no master is
    ''' linked.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbId_DocNoManagerMaster() As Nullable(Of Long)
        Get
            Return Me._dbId_DocNoManagerMaster
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._dbId_DocNoManagerMaster = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreateUserId() As Nullable(Of Integer)
        Get
            Return Me._dbCreateUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._dbCreateUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbCreatedDate = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return Me._dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._dbModifiedUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbModifiedDate = value
        End Set
    End Property
#End Region

End Class
