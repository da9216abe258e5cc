' Serializable error log entry holding project name, timestamp, message and stack trace, with a
' shared method that copies those four values into a Data.LiteLog and hands it to
' BralaVex.DLLiteError for insertion.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLLiteError
    Inherits BaseBusiness
    ''' <summary>
    ''' Defaults to Integer.MaxValue until set; InsertLiteLog does not pass it on, so it plays no
    ''' part in saving.
    ''' </summary>
    Dim _dbLLogID As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbLLogID() As Integer
        Get
            Return _dbLLogID
        End Get
        Set(ByVal value As Integer)
            _dbLLogID = value
        End Set
    End Property
    Dim _dbProjectName As String
    <DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property
    ''' <summary>
    ''' A new instance starts at Date.MaxValue, not Nothing, and InsertLiteLog forwards the value as
    ''' is, so an entry whose date was never set is saved with that maximum date.
    ''' </summary>
    Dim _dbDate As DateTime? = Date.MaxValue
    <DataMember()> _
    Public Property dbDate() As DateTime?
        Get
            Return _dbDate
        End Get
        Set(ByVal value As DateTime?)
            _dbDate = value
        End Set
    End Property
    Dim _dbMessages As String
    <DataMember()> _
    Public Property dbMessages() As String
        Get
            Return _dbMessages
        End Get
        Set(ByVal value As String)
            _dbMessages = value
        End Set
    End Property
    Dim _dbStackTrace As String
    <DataMember()> _
    Public Property dbStackTrace() As String
        Get
            Return _dbStackTrace
        End Get
        Set(ByVal value As String)
            _dbStackTrace = value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so it needs no instance of its own; the returned Long is whatever the data layer's
    ''' insert returns.
    ''' </summary>
    Public Shared Function InsertLiteLog(ByVal entity As BLLiteError) As Long
        Return BralaVex.DLLiteError.InsertLiteLog(New Data.LiteLog With {
                                          .ProjectName = entity.dbProjectName,
                                          .[Date] = entity.dbDate,
                                          .Messages = entity.dbMessages,
                                          .StackTrace = entity.dbStackTrace
                                          })
    End Function

End Class
