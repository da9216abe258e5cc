' Maps rows of dbo.PI_LicenseInfo through LINQ to SQL attributes and raises PropertyChanging
' before and PropertyChanged after each effective edit, using compare-then-notify setters. Two
' related rows are held in EntityRef fields, each paired with a nullable integer key column:
' DormeVelEmployeeBasic with EmployeeId_DormeVelEmployeeBasics, and DormeVelClientBasic with
' CientID_DormeVelClientBasic. The reference setters keep the key, the reference and the
' referenced row's PI_LicenseInfos collection in step. The key setters refuse to run once their
' reference has been loaded or assigned, so from then on the key changes only through the
' reference.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel
<Table(Name:="dbo.PI_LicenseInfo")>
Public Class PI_LicenseInfo
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Properties"

    Private _ID As Long

    ''' <summary>
    ''' Holds the employee row's key. The DormeVelEmployeeBasic setter writes it directly so that it
    ''' matches the reference.
    ''' </summary>
    Private _EmployeeId_DormeVelEmployeeBasics As System.Nullable(Of Integer)

    Private _LicenseNumber As String

    Private _License As String

    Private _ValidFrom As Date

    Private _ValidThru As System.Nullable(Of Date)

    Private _CreateUserId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nullable, so a record with no creation date maps to NULL instead of a default Date.
    ''' </summary>
    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _CientID_DormeVelClientBasic As System.Nullable(Of Integer)

#End Region

#Region "Object References"

    ''' <summary>
    ''' Each EntityRef holds one referenced row and tracks whether it has been loaded or assigned.
    ''' That flag decides whether the key setters may run and whether a reference setter proceeds
    ''' when the value is unchanged.
    ''' </summary>
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic) = New EntityRef(Of DormeVelEmployeeBasic)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic) = New EntityRef(Of DormeVelClientBasic)

#End Region


#Region "Constructor"
#End Region

#Region "Public Events"

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Shared by all PI_LicenseInfo objects and passed with every PropertyChanging event, so that
    ''' event never tells which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#End Region

    ''' <summary>
    ''' The identity value is generated by the database and read back into _ID after an insert is
    ''' submitted.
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

    <Column(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int")>
    Public Property EmployeeId_DormeVelEmployeeBasics() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId_DormeVelEmployeeBasics
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' An assignment of the current key returns here, before the check below, so setting
            ' the same key again never throws even when the reference is loaded.
            If (Me._EmployeeId_DormeVelEmployeeBasics.Equals(value) = False) Then
                ' Once the employee reference is loaded or assigned, the key may only change
                ' through DormeVelEmployeeBasic. Changing it here would leave the key and the
                ' reference out of step.
                If (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = True) Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._EmployeeId_DormeVelEmployeeBasics = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
            End If
        End Set
    End Property

    <Column(Storage:="_LicenseNumber", DbType:="VarChar(50)")>
    Public Property LicenseNumber() As String
        Get
            Return Me._LicenseNumber
        End Get
        Set(ByVal value As String)
            ' Ordinal, case-sensitive comparison; Nothing to Nothing raises no events.
            If (String.Equals(Me._LicenseNumber, value) = False) Then
                Me.SendPropertyChanging()
                Me._LicenseNumber = value
                Me.SendPropertyChanged("LicenseNumber")
            End If
        End Set
    End Property

    <Column(Storage:="_License", DbType:="VarChar(100)")>
    Public Property License() As String
        Get
            Return Me._License
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._License, value) = False) Then
                Me.SendPropertyChanging()
                Me._License = value
                Me.SendPropertyChanged("License")
            End If
        End Set
    End Property

    <Column(Storage:="_ValidFrom", DbType:="DateTime NOT NULL")>
    Public Property ValidFrom() As Date
        Get
            Return Me._ValidFrom
        End Get
        Set(ByVal value As Date)
            ' ValidFrom is a plain Date on a NOT NULL column, so unlike ValidThru it can never be
            ' empty.
            If (Me._ValidFrom <> value) Then
                Me.SendPropertyChanging()
                Me._ValidFrom = value
                Me.SendPropertyChanged("ValidFrom")
            End If
        End Set
    End Property

    <Column(Storage:="_ValidThru", DbType:="DateTime")>
    Public Property ValidThru() As System.Nullable(Of Date)
        Get
            Return Me._ValidThru
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nothing over Nothing is a no-op, and any date over Nothing counts as a change.
            If (Me._ValidThru.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ValidThru = value
                Me.SendPropertyChanged("ValidThru")
            End If
        End Set
    End Property

    <Column(Storage:="_CreateUserId", DbType:="Int")>
    Public Property CreateUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreateUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreateUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreateUserId = value
                Me.SendPropertyChanged("CreateUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")>
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")>
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_CientID_DormeVelClientBasic", DbType:="Int")>
    Public Property CientID_DormeVelClientBasic() As System.Nullable(Of Integer)
        Get
            Return Me._CientID_DormeVelClientBasic
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CientID_DormeVelClientBasic.Equals(value) = False) Then
                ' The same rule applies as for the employee key: once this reference is loaded or
                ' assigned, change the client through DormeVelClientBasic.
                If (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = True) Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._CientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("CientID_DormeVelClientBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this table as the one holding the key: EmployeeId_DormeVelEmployeeBasics
    ''' here must equal EmployeeId on the employee row.
    ''' </summary>
    <Association(Name:="DormeVelEmployeeBasic_PI_LicenseInfo", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=True)>
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            ' Reading Entity can load the referenced row first when loading is deferred.
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The second test lets the first assignment proceed even when nothing differs. For
            ' example, Nothing over Nothing on a reference never loaded or assigned still runs,
            ' writes an empty key and leaves the reference marked as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before the old row's collection drops this object. If
                ' that collection calls back into this setter, the call finds an empty, assigned
                ' reference and stops at the test above.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.PI_LicenseInfos.Remove(Me)
                End If
                ' Set before Add for the same reason: a callback from the new row's collection
                ' that assigns value meets an equal, assigned reference and does nothing.
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_LicenseInfos.Add(Me)
                    ' Writes the field directly rather than through
                    ' EmployeeId_DormeVelEmployeeBasics, whose setter would now throw because the
                    ' reference is assigned. A row with EmployeeId 42 leaves the key at 42, and
                    ' Nothing leaves it empty.
                    Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
                Else
                    Me._EmployeeId_DormeVelEmployeeBasics = New Nullable(Of Integer)()
                End If
                ' Only the reference's name is raised; no PropertyChanged is sent for the key,
                ' although it changed.
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelClientBasic_PI_LicenseInfo", Storage:="_DormeVelClientBasic", ThisKey:="CientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=True)>
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(ByVal value As DormeVelClientBasic)
            ' Same steps as the employee reference, applied to the client reference, that row's
            ' PI_LicenseInfos collection and the CientID_DormeVelClientBasic key.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_LicenseInfos.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_LicenseInfos.Add(Me)
                    ' The new row's ClientID becomes the key. It is written to the field because
                    ' the key's setter would throw now that the reference is assigned.
                    Me._CientID_DormeVelClientBasic = value.ClientID
                Else
                    Me._CientID_DormeVelClientBasic = New Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised before every field write, and only when a handler is subscribed, so a tracker can
    ''' record the old values first.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the write with the member's name, for example "DormeVelClientBasic" after a
    ''' client reference change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
