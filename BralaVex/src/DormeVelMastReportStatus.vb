''' <summary>
''' Maps one row of dbo.DormeVelMastReportStatus. Project reports and sub-reports point at a status by
''' ReportStatusId, and the two sets here are the inverse side of those references.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastReportStatus")>  _
Public Class DormeVelMastReportStatus
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared by every instance and reused by every SendPropertyChanging call; the empty property
    ''' name tells Changing listeners only that something on the object is about to change, not
    ''' which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Identity primary key: AutoSync.OnInsert copies the database-generated value back after the
    ''' row is inserted, so a new status holds its Integer default of 0 until then unless set by
    ''' hand.
    ''' </summary>
    Private _ReportStatusId As Integer
    
    Private _TypeOfReport As String
    
    Private _StatusDescription As String
    
    Private _DormeVelProjectSubReports As System.Data.Linq.EntitySet(Of DormeVelProjectSubReport)
    
    Private _DormeVelProjectRelatorios As System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        ' The callbacks keep each report's DormeVelMastReportStatus in step when items enter or
        ' leave these sets.
        Me._DormeVelProjectSubReports = New System.Data.Linq.EntitySet(Of DormeVelProjectSubReport)(AddressOf Me.attach_DormeVelProjectSubReports, AddressOf Me.detach_DormeVelProjectSubReports)
        Me._DormeVelProjectRelatorios = New System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportStatusId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ReportStatusId() As Integer
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._ReportStatusId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Assigning the value already held raises no events and changes nothing; a different
            ' value raises Changing, writes the field, then raises Changed with the property name,
            ' in that order.
            If ((Me._ReportStatusId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ReportStatusId = value
                Me.SendPropertyChanged("ReportStatusId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Mapped as a non-null VarChar(50); the setter itself stores whatever string it is given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeOfReport", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property TypeOfReport() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._TypeOfReport
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' String.Equals compares ordinally and counts two Nothing values as equal, so changing
            ' only letter case counts as a change while writing Nothing over Nothing does not.
            If (String.Equals(Me._TypeOfReport, value) = false) Then
                Me.SendPropertyChanging
                Me._TypeOfReport = value
                Me.SendPropertyChanged("TypeOfReport")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusDescription", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property StatusDescription() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._StatusDescription
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            If (String.Equals(Me._StatusDescription, value) = false) Then
                Me.SendPropertyChanging
                Me._StatusDescription = value
                Me.SendPropertyChanged("StatusDescription")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey and OtherKey both name ReportStatusId, so the set holds the sub-reports whose
    ''' ReportStatusId equals this status's key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastReportStatus_DormeVelProjectSubReport", Storage:="_DormeVelProjectSubReports", ThisKey:="ReportStatusId", OtherKey:="ReportStatusId")>  _
    Public Property DormeVelProjectSubReports() As System.Data.Linq.EntitySet(Of DormeVelProjectSubReport)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._DormeVelProjectSubReports
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Assign refills the EntitySet created in the constructor rather than swapping in
            ' value, so the instance and its attach and detach callbacks stay in place.
            Me._DormeVelProjectSubReports.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastReportStatus_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="ReportStatusId", OtherKey:="ReportStatusId")>  _
    Public Property DormeVelProjectRelatorios() As System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._DormeVelProjectRelatorios
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Same as DormeVelProjectSubReports: the existing set is refilled, not replaced.
            Me._DormeVelProjectRelatorios.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden field Visual Basic declares behind the
        ' PropertyChanging event; it is Nothing while no handler is attached, and then nothing is
        ' raised.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Checking for handlers first avoids allocating a new PropertyChangedEventArgs when nobody
        ' is listening.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Runs when a sub-report enters DormeVelProjectSubReports: announces a change on this status,
    ''' then points the sub-report's DormeVelMastReportStatus back at this object so both ends of
    ''' the link name the same status.
    ''' </summary>
    Private Sub attach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
        Me.SendPropertyChanging
        entity.DormeVelMastReportStatus = Me
    End Sub
    
    ''' <summary>
    ''' Runs when a sub-report leaves the set: after the Changing notice, its
    ''' DormeVelMastReportStatus is cleared to Nothing, so on the object side it has no status.
    ''' </summary>
    Private Sub detach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
        Me.SendPropertyChanging
        entity.DormeVelMastReportStatus = Nothing
    End Sub
    
    ''' <summary>
    ''' Same pairing as for sub-reports, applied to entries added to DormeVelProjectRelatorios.
    ''' </summary>
    Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelMastReportStatus = Me
    End Sub
    
    ''' <summary>
    ''' Mirror of the attach callback: a removed entry loses its reference to this status.
    ''' </summary>
    Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelMastReportStatus = Nothing
    End Sub
    
End Class
