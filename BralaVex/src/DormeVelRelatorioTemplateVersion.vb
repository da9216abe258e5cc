''' <summary>
''' Maps one row of dbo.DormeVelRelatorioTemplateVersion. Each version belongs to one template through
''' RelatorioTemplateId and is referenced by ad hoc and regular report generations. Every setter
''' announces the change before writing, so LINQ to SQL change tracking can keep the original
''' values.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelRelatorioTemplateVersion")>  _
Public Class DormeVelRelatorioTemplateVersion
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared empty-name argument object serves every Changing notice from every instance, so
    ''' listeners cannot tell which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Identity primary key, generated by the database and copied back by AutoSync.OnInsert; a new
    ''' version keeps 0 here until inserted unless set.
    ''' </summary>
    Private _RelatorioTemplateVersionId As Integer
    
    ''' <summary>
    ''' Foreign key to the owning template. Besides its own setter, the DormeVelRelatorioTemplate
    ''' setter writes this field directly, copying the template's key or resetting it to 0.
    ''' </summary>
    Private _RelatorioTemplateId As Integer
    
    Private _DocumentTemplatePath As String
    
    Private _VersionId As String
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _PI_AdHocReportGenerations As System.Data.Linq.EntitySet(Of PI_AdHocReportGeneration)
    
    Private _PI_ReportGenerations As System.Data.Linq.EntitySet(Of PI_ReportGeneration)
    
    ''' <summary>
    ''' Holds the template object and also records whether one has been loaded or assigned; that
    ''' flag gates both the RelatorioTemplateId setter and the DormeVelRelatorioTemplate setter
    ''' below.
    ''' </summary>
    Private _DormeVelRelatorioTemplate As System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate)
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        ' Each set gets attach and detach callbacks, so adding a generation here also points its
        ' DormeVelRelatorioTemplateVersion back at this version, and removing one clears that
        ' reference.
        Me._PI_AdHocReportGenerations = New System.Data.Linq.EntitySet(Of PI_AdHocReportGeneration)(AddressOf Me.attach_PI_AdHocReportGenerations, AddressOf Me.detach_PI_AdHocReportGenerations)
        Me._PI_ReportGenerations = New System.Data.Linq.EntitySet(Of PI_ReportGeneration)(AddressOf Me.attach_PI_ReportGenerations, AddressOf Me.detach_PI_ReportGenerations)
        ' Starts with no loaded or assigned template, so the first assignment of
        ' DormeVelRelatorioTemplate goes through even when it is Nothing.
        Me._DormeVelRelatorioTemplate = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate))
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateVersionId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property RelatorioTemplateVersionId() As Integer
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._RelatorioTemplateVersionId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            If ((Me._RelatorioTemplateVersionId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._RelatorioTemplateVersionId = value
                Me.SendPropertyChanged("RelatorioTemplateVersionId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId", DbType:="Int NOT NULL")>  _
    Public Property RelatorioTemplateId() As Integer
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._RelatorioTemplateId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Same-value writes stop here with no events and no foreign key check, so writing the
            ' current key is allowed even after the template reference is set.
            If ((Me._RelatorioTemplateId = value)  _
                        = false) Then
                ' Once the template reference is loaded or assigned, the key may only change
                ' through DormeVelRelatorioTemplate, otherwise the key and the reference could name
                ' different templates. This throws even when the assigned reference is Nothing.
                If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._RelatorioTemplateId = value
                Me.SendPropertyChanged("RelatorioTemplateId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentTemplatePath", DbType:="VarChar(500)")>  _
    Public Property DocumentTemplatePath() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._DocumentTemplatePath
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Ordinal, case-sensitive comparison in which two Nothing values are equal; the column
            ' has no NOT NULL, so Nothing is a valid value here.
            If (String.Equals(Me._DocumentTemplatePath, value) = false) Then
                Me.SendPropertyChanging
                Me._DocumentTemplatePath = value
                Me.SendPropertyChanged("DocumentTemplatePath")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VersionId", DbType:="VarChar(10)")>  _
    Public Property VersionId() As String
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._VersionId
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' VersionId is compared ordinally like the other string columns, so "1.0" and "1.00"
            ' count as different values and raise both events.
            If (String.Equals(Me._VersionId, value) = false) Then
                Me.SendPropertyChanging
                Me._VersionId = value
                Me.SendPropertyChanged("VersionId")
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
            ' Nullable Equals treats two empty values as equal and otherwise compares values:
            ' current Nothing and new 5 differ, so events fire; current 5 and new 5 raise nothing.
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
            ' Same Nullable comparison as ModifierUserId; two dates count as unchanged only when
            ' their ticks match.
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Generations match when their RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion
    ''' column equals this version's identity key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplateVersion_PI_AdHocReportGeneration", Storage:="_PI_AdHocReportGenerations", ThisKey:="RelatorioTemplateVersionId", OtherKey:="RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion")>  _
    Public Property PI_AdHocReportGenerations() As System.Data.Linq.EntitySet(Of PI_AdHocReportGeneration)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._PI_AdHocReportGenerations
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            ' Refills the existing set through Assign instead of swapping the field, so the
            ' constructor's callbacks stay attached.
            Me._PI_AdHocReportGenerations.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplateVersion_PI_ReportGeneration", Storage:="_PI_ReportGenerations", ThisKey:="RelatorioTemplateVersionId", OtherKey:="RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion")>  _
    Public Property PI_ReportGenerations() As System.Data.Linq.EntitySet(Of PI_ReportGeneration)
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            Return Me._PI_ReportGenerations
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            Me._PI_ReportGenerations.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_DormeVelRelatorioTemplateVersion", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
    Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Get
            ' Returns the template held by the EntityRef; for an entity loaded through a
            ' DataContext, reading Entity can trigger LINQ to SQL's deferred load.
            Return Me._DormeVelRelatorioTemplate.Entity
        End Get
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Set
            Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
            ' Runs when the template differs or when none has been loaded or assigned yet.
            ' Example: with previous A and new B it raises Changing, unlinks from A, links to B,
            ' copies B's key and raises Changed; assigning B again afterwards does nothing.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    ' The field is cleared before Remove so that, if A's removal callback sets
                    ' this property back to Nothing, the nested call finds Nothing already held
                    ' with a value assigned and returns without doing anything.
                    Me._DormeVelRelatorioTemplate.Entity = Nothing
                    previousValue.DormeVelRelatorioTemplateVersions.Remove(Me)
                End If
                ' Likewise the new template is stored before Add, so a nested assignment from the
                ' collection's add callback sees the same template and exits instead of recursing.
                Me._DormeVelRelatorioTemplate.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    value.DormeVelRelatorioTemplateVersions.Add(Me)
                    ' Written to the field, not through RelatorioTemplateId, whose setter would
                    ' throw once the reference holds a value; no RelatorioTemplateId notice is
                    ' raised. Example: a template whose key is 7 leaves RelatorioTemplateId at 7.
                    Me._RelatorioTemplateId = value.RelatorioTemplateId
                Else
                    ' Clearing the template sets the key to 0, the Integer default. Only
                    ' DormeVelRelatorioTemplate is announced, with no RelatorioTemplateId notice.
                    Me._RelatorioTemplateId = CType(Nothing,Integer)
                End If
                ' Changed is raised once, naming only DormeVelRelatorioTemplate, after the
                ' reference, both collections and the key agree.
                Me.SendPropertyChanged("DormeVelRelatorioTemplate")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the field Visual Basic creates behind the PropertyChanging
        ' event; with no handler attached it is Nothing and nothing is raised.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' A new PropertyChangedEventArgs is built for each notice because each carries a property
        ' name, unlike the shared Changing args.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called when a generation is added to PI_AdHocReportGenerations: after the Changing notice on
    ''' this version, the generation's DormeVelRelatorioTemplateVersion is pointed here so both ends
    ''' agree.
    ''' </summary>
    Private Sub attach_PI_AdHocReportGenerations(ByVal entity As PI_AdHocReportGeneration)
        Me.SendPropertyChanging
        entity.DormeVelRelatorioTemplateVersion = Me
    End Sub
    
    ''' <summary>
    ''' Called when an ad hoc generation leaves the set; its reference to this version is cleared to
    ''' Nothing.
    ''' </summary>
    Private Sub detach_PI_AdHocReportGenerations(ByVal entity As PI_AdHocReportGeneration)
        Me.SendPropertyChanging
        entity.DormeVelRelatorioTemplateVersion = Nothing
    End Sub
    
    ''' <summary>
    ''' Same linking as for the ad hoc set, applied to regular report generations.
    ''' </summary>
    Private Sub attach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
        Me.SendPropertyChanging
        entity.DormeVelRelatorioTemplateVersion = Me
    End Sub
    
    ''' <summary>
    ''' Removal from PI_ReportGenerations clears the generation's version reference.
    ''' </summary>
    Private Sub detach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
        Me.SendPropertyChanging
        entity.DormeVelRelatorioTemplateVersion = Nothing
    End Sub
    
End Class
