Imports System.Runtime.Serialization

''' <summary>
''' Carries a file's name, target folder, write time and full contents into SynchronizeFile. Only
''' members marked DataMember are serialized.
''' </summary>
<DataContract()> _
Public Class BLFileInfo
    Inherits BaseBusiness

#Region "Attributes"
    Private _dbFileName As String
    ''' <summary>
    ''' SynchronizeFile overwrites this with its own Images\Execution\ folder before writing, so a
    ''' caller's value is not used as the target.
    ''' </summary>
    Private _dbDirectoryPath As String
    ''' <summary>
    ''' Applied as the written file's LastWriteTime after its stream closes.
    ''' </summary>
    Private _dbLastWriteTime As DateTime
    ''' <summary>
    ''' Written in full and must not be Nothing, or SynchronizeFile fails with the exception
    ''' message.
    ''' </summary>
    Private _dbFileByte() As Byte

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
    ''' Get/Set Attribute AD_FileProperty.dbDirectoryPath
    ''' </summary>
    <DataMember()> _
    Public Property dbDirectoryPath() As String
        Get
            Return _dbDirectoryPath
        End Get
        Set(ByVal value As String)
            _dbDirectoryPath = value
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
    ''' Get/Set Attribute AD_FileInfo.dbFileByte
    ''' </summary>
    <DataMember()> _
    Public Property dbFileByte() As Byte()
        Get
            Return _dbFileByte
        End Get
        Set(ByVal value As Byte())
            _dbFileByte = value
        End Set
    End Property

#End Region

End Class
