''' <summary>
''' Maps one row of dbo.DormeVelTemplateMaping. It has no associations, so its setters only compare,
''' notify and write, with no foreign keys or collections to keep in step.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelTemplateMaping")>  _
Public Class DormeVelTemplateMaping
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' A single empty-name argument object, shared by all instances and reused for every Changing
    ''' notice, so listeners learn only that some column is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Identity primary key filled in by the database; AutoSync.OnInsert copies it back after
    ''' insert, so new objects read 0 until then unless set.
    ''' </summary>
    Private _TemplateMapId As Integer
    
    Private _DocumentTemplate As String
    
    Private _Description As String
    
    Private _Observation As String
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Only the base call is needed because there are no EntitySet or EntityRef fields to create;
    ''' the Integer key starts at 0 and every other field at Nothing.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TemplateMapId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property TemplateMapId() As Integer
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._TemplateMapId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Writing the key it already holds raises no events; any other value is announced,
            ' written, then reported as changed.
            If ((Me._TemplateMapId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._TemplateMapId = value
                Me.SendPropertyChanged("TemplateMapId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(255) with no NOT NULL, so Nothing is a valid stored value, as it is for the other
    ''' string columns here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentTemplate", DbType:="VarChar(255)")>  _
    Public Property DocumentTemplate() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._DocumentTemplate
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' String.Equals is ordinal and treats Nothing and Nothing as equal, but Nothing and an
            ' empty string as different, so switching between those two raises both events.
            If (String.Equals(Me._DocumentTemplate, value) = false) Then
                Me.SendPropertyChanging
                Me._DocumentTemplate = value
                Me.SendPropertyChanged("DocumentTemplate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(500)")>  _
    Public Property Description() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._Description
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Same compare, notify and write sequence as DocumentTemplate, on a VarChar(500)
            ' column.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="VarChar(500)")>  _
    Public Property Observation() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._Observation
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Observation follows the same rule: only a value that differs by ordinal comparison
            ' is written and announced.
            If (String.Equals(Me._Observation, value) = false) Then
                Me.SendPropertyChanging
                Me._Observation = value
                Me.SendPropertyChanged("Observation")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The creator and modifier ids and dates are plain nullable columns; nothing in the class
    ''' fills them, so they hold only what a caller sets or the loaded row supplies.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._CreatorUserId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Nullable Equals: two empty values are equal, an empty value and a filled one differ,
            ' and two filled ones compare by value, so current 3 and new 3 raise nothing.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._CreationDate
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Dates count as equal only when their ticks match, so a time one tick later is a
            ' change and raises both events.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._ModifierUserId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._ModifiedDate
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Implementing INotifyPropertyChanging lets a DataContext subscribe here and be told before a
    ''' column value is overwritten.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanging()
        ' Raises only when a handler is attached; the hidden PropertyChangingEvent field is
        ' Nothing otherwise.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Builds a new argument object for each notice, carrying the property name the setter
        ' passes in.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
End Class
