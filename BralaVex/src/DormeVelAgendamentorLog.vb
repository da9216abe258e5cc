' Maps rows of dbo.DormeVelAgendamentorLog to a LINQ to SQL entity with a database-generated
' integer LogId and a text LogMessage. Each setter raises PropertyChanging before storing a
' changed value and PropertyChanged after it, which lets a DataContext track the change for
' SubmitChanges.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.DormeVelAgendamentorLog")> _
Public Partial Class DormeVelAgendamentorLog
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance is reused for every PropertyChanging event; its empty name means
    ''' the notice does not say which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _LogId As Integer

    Private _LogMessage As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert means SQL Server assigns the IDENTITY value on insert
    ''' and LINQ to SQL copies it back after SubmitChanges, so a new log row reads 0 until then.
    ''' </summary>
    <Column(Storage:="_LogId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property LogId() As Integer
        Get
            Return Me._LogId
        End Get
        Set(ByVal value As Integer)
            If ((Me._LogId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._LogId = value
                Me.SendPropertyChanged("LogId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(8000) holds up to 8000 characters; the setter does not check length.
    ''' </summary>
    <Column(Storage:="_LogMessage", DbType:="VarChar(8000)")> _
    Public Property LogMessage() As String
        Get
            Return Me._LogMessage
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LogMessage, value) = false) Then
                Me.SendPropertyChanging
                Me._LogMessage = value
                Me.SendPropertyChanged("LogMessage")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
