' Holds a mapping record of three numeric identifiers and a Boolean flag as plain properties on a
' BaseBusiness subclass, each property reading and writing its own backing field with no
' validation or dependency between them.
Imports PI.Utilities
Imports PI.Connector
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports PI.TranslationLayer.Infrastructure
Imports PI.TranslationLayer.Services
Imports PI.TranslationLayer.Ordering
Imports System.Windows
Imports System.Data.SqlClient

Public Class DocNoManagerProductMap : Inherits BaseBusiness

#Region "Constructor"
    ''' <summary>
    ''' Leaves every field at its default, so identifiers read 0 and dbInsert reads False until a
    ''' caller assigns them.
    ''' </summary>
    Public Sub New()
        ' object intializer
        MyBase.New()

    End Sub
#End Region

#Region "Scalar properties"
    Private _dbId As Long
    Private _dbID_DOCNOMANAGER As Long
    Private _dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE As Integer
    ''' <summary>
    ''' Nothing in this class reads or sets this flag itself; its value is whatever the caller last
    ''' assigned, False by default.
    ''' </summary>
    Private _dbInsert As Boolean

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
    Public Property dbID_DOCNOMANAGER() As Long
        Get
            Return Me._dbID_DOCNOMANAGER
        End Get
        Set(ByVal value As Long)
            Me._dbID_DOCNOMANAGER = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE() As Integer
        Get
            Return Me._dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE
        End Get
        Set(ByVal value As Integer)
            Me._dbPISERVICETYPEID_PI_TBLMASTERSERVICETYPE = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbInsert() As Boolean
        Get
            Return Me._dbInsert
        End Get
        Set(ByVal value As Boolean)
            Me._dbInsert = value
        End Set
    End Property
#End Region

End Class
