' Maps one row of dbo.PI_CertificateParseData, a placeholder name, its value and a style name, to
' an object that LINQ to SQL can track, tied by key to one PI_CertificateData. Every setter acts
' only when the new value differs from the stored one. It raises PropertyChanging, writes the
' field, then raises PropertyChanged, which lets a DataContext record the original value before it
' is lost. The key column and the PI_CertificateData reference are kept in step. The reference
' setter writes the key field directly, and the key setter refuses to run once the reference is
' loaded or assigned.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_CertificateParseData")>
Public Class PI_CertificateParseData
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _ID As Long

    Private _ID_PI_CertificateData As Long

    Private _PlaceholderName As String

    Private _PlaceholderValue As String

    Private _StyleName As String

    Private _PI_CertificateData As EntityRef(Of PI_CertificateData)

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging event,
    ''' so listeners learn that something is about to change but not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        Me._PI_CertificateData = CType(Nothing, EntityRef(Of PI_CertificateData))
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_CertificateData", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_CertificateData() As Long
        Get
            Return Me._ID_PI_CertificateData
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_CertificateData = value) = False) Then
                ' Changing the raw key while the PI_CertificateData reference is loaded or
                ' assigned would leave the two disagreeing, so the change is refused; set
                ' PI_CertificateData instead.
                If Me._PI_CertificateData.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_CertificateData = value
                Me.SendPropertyChanged("ID_PI_CertificateData")
            End If
        End Set
    End Property

    <Column(Storage:="_PlaceholderName", DbType:="VarChar(100)")>
    Public Property PlaceholderName() As String
        Get
            Return Me._PlaceholderName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PlaceholderName, value) = False) Then
                Me.SendPropertyChanging()
                Me._PlaceholderName = value
                Me.SendPropertyChanged("PlaceholderName")
            End If
        End Set
    End Property

    <Column(Storage:="_PlaceholderValue", DbType:="NVarChar(4000)")>
    Public Property PlaceholderValue() As String
        Get
            Return Me._PlaceholderValue
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PlaceholderValue, value) = False) Then
                Me.SendPropertyChanging()
                Me._PlaceholderValue = value
                Me.SendPropertyChanged("PlaceholderValue")
            End If
        End Set
    End Property

    <Column(Storage:="_StyleName", DbType:="VarChar(100)")>
    Public Property StyleName() As String
        Get
            Return Me._StyleName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._StyleName, value) = False) Then
                Me.SendPropertyChanging()
                Me._StyleName = value
                Me.SendPropertyChanged("StyleName")
            End If
        End Set
    End Property

    <Association(Name:="PI_CertificateData_PI_CertificateParseData", Storage:="_PI_CertificateData", ThisKey:="ID_PI_CertificateData", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_CertificateData() As PI_CertificateData
        Get
            Return Me._PI_CertificateData.Entity
        End Get
        Set(ByVal value As PI_CertificateData)
            Dim previousValue As PI_CertificateData = Me._PI_CertificateData.Entity
            ' The second test lets an assignment proceed even when the value equals the current
            ' entity, as long as the reference was never loaded or assigned, so the reference then
            ' becomes marked as assigned.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_CertificateData.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before the old parent's collection is touched, so a
                ' handler that sets this property back to Nothing finds no change and stops at the
                ' guard above.
                If (previousValue IsNot Nothing) Then
                    Me._PI_CertificateData.Entity = Nothing
                    previousValue.PI_CertificateParseDatas.Remove(Me)
                End If
                Me._PI_CertificateData.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_CertificateParseDatas.Add(Me)
                    ' The key field is written directly, bypassing the key setter that would now
                    ' throw; a parent with ID 42 gives a key of 42, and assigning Nothing gives 0.
                    Me._ID_PI_CertificateData = value.ID
                Else
                    Me._ID_PI_CertificateData = 0L
                End If
                Me.SendPropertyChanged("PI_CertificateData")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raising happens only when a handler is attached; the test reads the event's hidden backing
    ''' field.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
