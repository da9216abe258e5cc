Imports System.Runtime.Serialization

''' <summary>
''' Describes a file by name, length, write time and folder, on both the client side and the server
''' side of comparisons. Only members marked DataMember are serialized.
''' </summary>
<DataContract()> _
Public Class BLFileProperty
    Inherits BaseBusiness

#Region "Attributes"
    Private _dbFileName As String
    ''' <summary>
    ''' Name and length are the only values Compare checks to decide whether a file needs updating.
    ''' </summary>
    Private _dbFileLength As Long
    ''' <summary>
    ''' Never compared. CompareFileToSynchronize copies it into its results only when the server
    ''' file exists.
    ''' </summary>
    Private _dbLastWriteTime As DateTime
    ''' <summary>
    ''' When empty, GetListOfFilesToUpdate fills this with the default transfer location on the
    ''' caller's own object.
    ''' </summary>
    Private _dbServerFilePath As String
#End Region

#Region "Properties"

    ''' <summary>
    ''' Get/Set Attribute AD_FileProperty.dbFileName
    ''' </summary>
    <DataMember()> _
    Public Property dbFileName() As String
        Get
            Return _dbFileName
        End Get
        Set(ByVal value As String)
            _dbFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Attribute AD_FileProperty.dbFileLength
    ''' </summary>
    <DataMember()> _
    Public Property dbFileLength() As Long
        Get
            Return _dbFileLength
        End Get
        Set(ByVal value As Long)
            _dbFileLength = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Attribute AD_FileProperty.dbLastWriteTime
    ''' </summary>
    <DataMember()> _
    Public Property dbLastWriteTime() As DateTime
        Get
            Return _dbLastWriteTime
        End Get
        Set(ByVal value As DateTime)
            _dbLastWriteTime = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Attribute AD_FileProperty.dbServerFilePath
    ''' </summary>
    <DataMember()> _
    Public Property dbServerFilePath() As String
        Get
            Return _dbServerFilePath
        End Get
        Set(ByVal value As String)
            _dbServerFilePath = value
        End Set
    End Property

#End Region

End Class
