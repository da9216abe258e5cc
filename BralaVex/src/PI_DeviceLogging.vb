' Maps one row of dbo.PI_DeviceLogging: a log entry with text, an inspection code, a time, a
' position and an optional employee number, tied by key to a device record. The class holds no
' object references, so every column, including ID_PI_DeviceInfo, is a plain value that can be set
' freely. Each setter raises PropertyChanging only when the value really differs and before
' writing the field. It then raises PropertyChanged with the property's name, which is what a
' DataContext needs to track edits.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_DeviceLogging")>
Public Class PI_DeviceLogging
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _ID As Long

    Private _ID_PI_DeviceInfo As Long

    Private _EmployeeId_DormeVelEmployeebasics As System.Nullable(Of Integer)

    Private _LogText As String

    Private _InspectionCode As String

    Private _LogTime As System.Nullable(Of Date)

    Private _Longitude As String

    Private _Lattitude As String

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The identity value is produced by the database and copied back by AutoSync.OnInsert after an
    ''' insert, so a new entry holds 0 until it is submitted.
    ''' </summary>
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

    <Column(Storage:="_ID_PI_DeviceInfo", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_DeviceInfo() As Long
        Get
            Return Me._ID_PI_DeviceInfo
        End Get
        Set(ByVal value As Long)
            ' This key has no guard and can be changed at any time, since the class holds no
            ' reference object that it could disagree with.
            If ((Me._ID_PI_DeviceInfo = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_PI_DeviceInfo = value
                Me.SendPropertyChanged("ID_PI_DeviceInfo")
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeId_DormeVelEmployeebasics", DbType:="Int")>
    Public Property EmployeeId_DormeVelEmployeebasics() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId_DormeVelEmployeebasics
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals counts two empty values as equal and an empty value as unequal to
            ' any number, so going from Nothing to 0 does raise both events.
            If (Me._EmployeeId_DormeVelEmployeebasics.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EmployeeId_DormeVelEmployeebasics = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeebasics")
            End If
        End Set
    End Property

    <Column(Storage:="_LogText", DbType:="VarChar(500)")>
    Public Property LogText() As String
        Get
            Return Me._LogText
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' "abc" and "ABC" differ and count as a change.
            If (String.Equals(Me._LogText, value) = False) Then
                Me.SendPropertyChanging()
                Me._LogText = value
                Me.SendPropertyChanged("LogText")
            End If
        End Set
    End Property

    <Column(Storage:="_InspectionCode", DbType:="VarChar(50)")>
    Public Property InspectionCode() As String
        Get
            Return Me._InspectionCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._InspectionCode = value
                Me.SendPropertyChanged("InspectionCode")
            End If
        End Set
    End Property

    <Column(Storage:="_LogTime", DbType:="DateTime")>
    Public Property LogTime() As System.Nullable(Of Date)
        Get
            Return Me._LogTime
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Two Nullable dates are equal only when both are empty or both hold the same Ticks
            ' value.
            If (Me._LogTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._LogTime = value
                Me.SendPropertyChanged("LogTime")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Longitude and Lattitude are kept as text of up to 30 characters, not as numbers, so this
    ''' class does no parsing or range check on them.
    ''' </summary>
    <Column(Storage:="_Longitude", DbType:="VarChar(30)")>
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Longitude, value) = False) Then
                Me.SendPropertyChanging()
                Me._Longitude = value
                Me.SendPropertyChanged("Longitude")
            End If
        End Set
    End Property

    <Column(Storage:="_Lattitude", DbType:="VarChar(30)")>
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Lattitude, value) = False) Then
                Me.SendPropertyChanging()
                Me._Lattitude = value
                Me.SendPropertyChanged("Lattitude")
            End If
        End Set
    End Property

    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each call makes a new PropertyChangedEventArgs carrying the property name, unlike the
    ''' changing event, which uses one shared nameless instance.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
