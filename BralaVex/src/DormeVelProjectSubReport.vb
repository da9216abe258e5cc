' Maps one row of dbo.DormeVelProjectSubReport for LINQ to SQL, with full change notification and
' links to four parent rows. Each column property follows the same order on a real change: its
' Changing hook gets the new value, PropertyChanging fires, the field is written, PropertyChanged
' names the property, and its Changed hook runs. Four key columns each pair with an EntityRef
' association that writes the key field directly and keeps the parent's DormeVelProjectSubReports
' collection in step. While an association holds a value, the matching key setter throws, so
' parents must be changed through the association properties. The partial hook declarations do
' nothing here; the constructor calls OnCreated, and the setters call their Changing and Changed
' pairs.
Imports System
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic


<Table(Name:="dbo.DormeVelProjectSubReport")>  _
Partial Public Class DormeVelProjectSubReport
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One args object shared by all instances and reused for every changing notification, so no
    ''' allocation happens per set. Because it carries no real property name, handlers learn which
    ''' member changed only from the PropertyChanged that follows.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Primary key, generated by the database.
    ''' </summary>
    Private _ProjectSubReportId As Integer
    
    Private _ProjectRelatorioId As Integer
    
    Private _SubReportName As String
    
    Private _TecnicoId As Integer
    
    ''' <summary>
    ''' Mapped to Decimal(6,0): the column keeps whole numbers of up to six digits, while the
    ''' Decimal field itself accepts any value.
    ''' </summary>
    Private _Carga As Decimal
    
    Private _TemplateId As Integer
    
    Private _GeneratedReportPath As String
    
    ''' <summary>
    ''' A non-nullable Date that starts at the default Date value, which is outside the SQL DateTime
    ''' range. It needs a real value before the row is saved.
    ''' </summary>
    Private _DeadlineDate As Date
    
    Private _ReportStatusId As Integer
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Decimal(5,2) in the column, so stored values range up to 999.99 with two decimal places;
    ''' Nothing means SQL NULL.
    ''' </summary>
    Private _TotalElementWeightage As System.Nullable(Of Decimal)
    
    Private _RelatorioSubTemplateVersionId As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' Holds the status row paired with ReportStatusId. The four EntityRef fields let a parent be
    ''' loaded or assigned once and tracked through HasLoadedOrAssignedValue, which the key setters
    ''' check.
    ''' </summary>
    Private _DormeVelMastReportStatus As EntityRef(Of DormeVelMastReportStatus)
    
    Private _DormeVelRelatorioSubTemplate As EntityRef(Of DormeVelRelatorioSubTemplate)
    
    Private _DormeVelProjectRelatorio As EntityRef(Of DormeVelProjectRelatorio)
    
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
    
#Region "Extensibility Method Definitions"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(ByVal action As ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnProjectSubReportIdChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnProjectSubReportIdChanged()
    End Sub
    Partial Private Sub OnProjectRelatorioIdChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnProjectRelatorioIdChanged()
    End Sub
    Partial Private Sub OnSubReportNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnSubReportNameChanged()
    End Sub
    Partial Private Sub OnTecnicoIdChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnTecnicoIdChanged()
    End Sub
    Partial Private Sub OnCargaChanging(ByVal value As Decimal)
    End Sub
    Partial Private Sub OnCargaChanged()
    End Sub
    Partial Private Sub OnTemplateIdChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnTemplateIdChanged()
    End Sub
    Partial Private Sub OnGeneratedReportPathChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnGeneratedReportPathChanged()
    End Sub
    Partial Private Sub OnDeadlineDateChanging(ByVal value As Date)
    End Sub
    Partial Private Sub OnDeadlineDateChanged()
    End Sub
    Partial Private Sub OnReportStatusIdChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnReportStatusIdChanged()
    End Sub
    Partial Private Sub OnCreatorUserIdChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreatorUserIdChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(ByVal value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnModifierUserIdChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifierUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(ByVal value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnTotalElementWeightageChanging(ByVal value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnTotalElementWeightageChanged()
    End Sub
    Partial Private Sub OnRelatorioSubTemplateVersionIdChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnRelatorioSubTemplateVersionIdChanged()
    End Sub
#End Region
    
    ''' <summary>
    ''' Creates the four EntityRefs empty, so the association getters return Nothing and the key
    ''' setters' guards start out false. OnCreated runs last, after the references exist.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._DormeVelMastReportStatus = New EntityRef(Of DormeVelMastReportStatus)()
        Me._DormeVelRelatorioSubTemplate = New EntityRef(Of DormeVelRelatorioSubTemplate)()
        Me._DormeVelProjectRelatorio = New EntityRef(Of DormeVelProjectRelatorio)()
        Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
        OnCreated
    End Sub
    
    ''' <summary>
    ''' AutoSync OnInsert with IsDbGenerated means the database assigns the identity on insert and
    ''' LINQ to SQL copies it back into _ProjectSubReportId afterwards.
    ''' </summary>
    <Column(Storage:="_ProjectSubReportId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ProjectSubReportId() As Integer
        Get
            Return Me._ProjectSubReportId
        End Get
        Set
            ' Skips equal values, so assigning the current key raises no events and calls no
            ' hooks.
            If ((Me._ProjectSubReportId = value)  _
                        = false) Then
                ' The hook runs while the field still holds the old value, so it can compare the
                ' old value with the incoming one.
                Me.OnProjectSubReportIdChanging(value)
                ' Raised before the write so trackers listening on PropertyChanging can record the
                ' original state first.
                Me.SendPropertyChanging
                Me._ProjectSubReportId = value
                ' Raised after the write, so handlers reading ProjectSubReportId see the new
                ' number.
                Me.SendPropertyChanged("ProjectSubReportId")
                Me.OnProjectSubReportIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectRelatorioId", DbType:="Int NOT NULL")>  _
    Public Property ProjectRelatorioId() As Integer
        Get
            Return Me._ProjectRelatorioId
        End Get
        Set
            If ((Me._ProjectRelatorioId = value)  _
                        = false) Then
                ' While the parent row is loaded or assigned through DormeVelProjectRelatorio,
                ' the key cannot be set on its own, because it would disagree with the held
                ' object. Change the parent through the association property instead, which
                ' updates this field itself. For example, with the parent loaded, setting
                ' ProjectRelatorioId to 5 throws ForeignKeyReferenceAlreadyHasValueException.
                If Me._DormeVelProjectRelatorio.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                ' The hook and events come after the guard, so when the guard throws, nothing is
                ' notified and the field is unchanged.
                Me.OnProjectRelatorioIdChanging(value)
                Me.SendPropertyChanging
                Me._ProjectRelatorioId = value
                Me.SendPropertyChanged("ProjectRelatorioId")
                Me.OnProjectRelatorioIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_SubReportName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property SubReportName() As String
        Get
            Return Me._SubReportName
        End Get
        Set
            ' Ordinal, case-sensitive comparison in which Nothing equals Nothing; "Sub A"
            ' replacing "sub a" counts as a change and raises both events.
            If ((String.Equals(Me._SubReportName, value) = false) _
                        AndAlso (String.Equals(Me._SubReportName, value) = false)) Then
                Me.OnSubReportNameChanging(value)
                Me.SendPropertyChanging
                Me._SubReportName = value
                Me.SendPropertyChanged("SubReportName")
                Me.OnSubReportNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_TecnicoId", DbType:="Int NOT NULL")>  _
    Public Property TecnicoId() As Integer
        Get
            Return Me._TecnicoId
        End Get
        Set
            If ((Me._TecnicoId = value)  _
                        = false) Then
                ' Same rule as ProjectRelatorioId: while DormeVelEmployeeBasic is loaded or
                ' assigned, TecnicoId cannot be set directly.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnTecnicoIdChanging(value)
                Me.SendPropertyChanging
                Me._TecnicoId = value
                Me.SendPropertyChanged("TecnicoId")
                Me.OnTecnicoIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Carga", DbType:="Decimal(6,0) NOT NULL")>  _
    Public Property Carga() As Decimal
        Get
            Return Me._Carga
        End Get
        Set
            If ((Me._Carga = value)  _
                        = false) Then
                ' A Decimal compare counts 5 and 5.0 as equal, so changing only the scale raises
                ' no events.
                Me.OnCargaChanging(value)
                Me.SendPropertyChanging
                Me._Carga = value
                Me.SendPropertyChanged("Carga")
                Me.OnCargaChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_TemplateId", DbType:="Int NOT NULL")>  _
    Public Property TemplateId() As Integer
        Get
            Return Me._TemplateId
        End Get
        Set
            ' The guard applies only when the value really differs; assigning the current
            ' TemplateId while the template is loaded does not throw.
            If ((Me._TemplateId = value)  _
                        = false) Then
                ' Same rule: while DormeVelRelatorioSubTemplate is loaded or assigned,
                ' TemplateId cannot be set directly.
                If Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnTemplateIdChanging(value)
                Me.SendPropertyChanging
                Me._TemplateId = value
                Me.SendPropertyChanged("TemplateId")
                Me.OnTemplateIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_GeneratedReportPath", DbType:="VarChar(200)")>  _
    Public Property GeneratedReportPath() As String
        Get
            Return Me._GeneratedReportPath
        End Get
        Set
            If ((String.Equals(Me._GeneratedReportPath, value) = false) _
                        AndAlso (String.Equals(Me._GeneratedReportPath, value) = false)) Then
                Me.OnGeneratedReportPathChanging(value)
                Me.SendPropertyChanging
                Me._GeneratedReportPath = value
                Me.SendPropertyChanged("GeneratedReportPath")
                Me.OnGeneratedReportPathChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_DeadlineDate", DbType:="DateTime NOT NULL")>  _
    Public Property DeadlineDate() As Date
        Get
            Return Me._DeadlineDate
        End Get
        Set
            ' Date equality compares the full date and time, so a difference of one tick is a
            ' change.
            If ((Me._DeadlineDate = value)  _
                        = false) Then
                Me.OnDeadlineDateChanging(value)
                Me.SendPropertyChanging
                Me._DeadlineDate = value
                Me.SendPropertyChanged("DeadlineDate")
                Me.OnDeadlineDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ReportStatusId", DbType:="Int NOT NULL")>  _
    Public Property ReportStatusId() As Integer
        Get
            Return Me._ReportStatusId
        End Get
        Set
            If ((Me._ReportStatusId = value)  _
                        = false) Then
                ' Same rule: while DormeVelMastReportStatus is loaded or assigned,
                ' ReportStatusId cannot be set directly.
                If Me._DormeVelMastReportStatus.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnReportStatusIdChanging(value)
                Me.SendPropertyChanging
                Me._ReportStatusId = value
                Me.SendPropertyChanged("ReportStatusId")
                Me.OnReportStatusIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable.Equals decides the change: Nothing to Nothing is skipped, while Nothing to
            ' 12 or 12 to 13 runs the full sequence.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.OnCreatorUserIdChanging(value)
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
                Me.OnCreatorUserIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.OnCreationDateChanging(value)
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
                Me.OnCreationDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.OnModifierUserIdChanging(value)
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
                Me.OnModifierUserIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.OnModifiedDateChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
                Me.OnModifiedDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_TotalElementWeightage", DbType:="Decimal(5,2)")>  _
    Public Property TotalElementWeightage() As System.Nullable(Of Decimal)
        Get
            Return Me._TotalElementWeightage
        End Get
        Set
            ' Compared through Nullable.Equals, so 1.5 and 1.50 are equal and raise nothing.
            If (Me._TotalElementWeightage.Equals(value) = false) Then
                Me.OnTotalElementWeightageChanging(value)
                Me.SendPropertyChanging
                Me._TotalElementWeightage = value
                Me.SendPropertyChanged("TotalElementWeightage")
                Me.OnTotalElementWeightageChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_RelatorioSubTemplateVersionId", DbType:="Int")>  _
    Public Property RelatorioSubTemplateVersionId() As System.Nullable(Of Integer)
        Get
            Return Me._RelatorioSubTemplateVersionId
        End Get
        Set
            If (Me._RelatorioSubTemplateVersionId.Equals(value) = false) Then
                Me.OnRelatorioSubTemplateVersionIdChanging(value)
                Me.SendPropertyChanging
                Me._RelatorioSubTemplateVersionId = value
                Me.SendPropertyChanged("RelatorioSubTemplateVersionId")
                Me.OnRelatorioSubTemplateVersionIdChanged
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey ReportStatusId matches OtherKey ReportStatusId on the parent; IsForeignKey marks
    ''' this side as the one holding the key.
    ''' </summary>
    <Association(Name:="DormeVelMastReportStatus_DormeVelProjectSubReport", Storage:="_DormeVelMastReportStatus", ThisKey:="ReportStatusId", OtherKey:="ReportStatusId", IsForeignKey:=true)>  _
    Public Property DormeVelMastReportStatus() As DormeVelMastReportStatus
        Get
            Return Me._DormeVelMastReportStatus.Entity
        End Get
        Set
            ' The old parent is captured first, so the setter can detach this row from it before
            ' the new link is made.
            Dim previousValue As DormeVelMastReportStatus = Me._DormeVelMastReportStatus.Entity
            ' The change also proceeds when the reference was never loaded or assigned, so even a
            ' first assignment of Nothing is recorded and the reference counts as assigned
            ' afterwards.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastReportStatus.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before the old parent's collection drops this row, so
                ' at no point does the reference point at a parent whose list no longer holds this
                ' row.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastReportStatus.Entity = Nothing
                    previousValue.DormeVelProjectSubReports.Remove(Me)
                End If
                ' After this assignment HasLoadedOrAssignedValue is true, which is why the key is
                ' written to the field directly below instead of through ReportStatusId, whose
                ' guard would throw.
                Me._DormeVelMastReportStatus.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectSubReports.Add(Me)
                    ' Copies the parent's key. For example, a status with ReportStatusId 3 leaves
                    ' _ReportStatusId at 3 without calling OnReportStatusIdChanging or raising a
                    ' ReportStatusId change.
                    Me._ReportStatusId = value.ReportStatusId
                Else
                    ' Assigning Nothing resets the key to 0, the Integer default, because the
                    ' column type has no empty value.
                    Me._ReportStatusId = CType(Nothing,Integer)
                End If
                ' Only the association name is announced; listeners bound to ReportStatusId are
                ' not told that the key moved.
                Me.SendPropertyChanged("DormeVelMastReportStatus")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The keys differ in name: TemplateId here matches RelatorioSubTemplateId on the template.
    ''' </summary>
    <Association(Name:="DormeVelRelatorioSubTemplate_DormeVelProjectSubReport", Storage:="_DormeVelRelatorioSubTemplate", ThisKey:="TemplateId", OtherKey:="RelatorioSubTemplateId", IsForeignKey:=true)>  _
    Public Property DormeVelRelatorioSubTemplate() As DormeVelRelatorioSubTemplate
        Get
            Return Me._DormeVelRelatorioSubTemplate.Entity
        End Get
        Set
            Dim previousValue As DormeVelRelatorioSubTemplate = Me._DormeVelRelatorioSubTemplate.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelRelatorioSubTemplate.Entity = Nothing
                    previousValue.DormeVelProjectSubReports.Remove(Me)
                End If
                Me._DormeVelRelatorioSubTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectSubReports.Add(Me)
                    ' For example, a template whose RelatorioSubTemplateId is 8 sets _TemplateId
                    ' to 8 with no TemplateId notification.
                    Me._TemplateId = value.RelatorioSubTemplateId
                Else
                    Me._TemplateId = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelRelatorioSubTemplate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Links through ProjectRelatorioId on both sides; the existing rule on the ProjectRelatorioId
    ''' setter depends on this reference.
    ''' </summary>
    <Association(Name:="DormeVelProjectRelatorio_DormeVelProjectSubReport", Storage:="_DormeVelProjectRelatorio", ThisKey:="ProjectRelatorioId", OtherKey:="ProjectRelatorioId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectRelatorio() As DormeVelProjectRelatorio
        Get
            Return Me._DormeVelProjectRelatorio.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectRelatorio = Me._DormeVelProjectRelatorio.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectRelatorio.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectRelatorio.Entity = Nothing
                    previousValue.DormeVelProjectSubReports.Remove(Me)
                End If
                Me._DormeVelProjectRelatorio.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectSubReports.Add(Me)
                    ' Copies the parent's ProjectRelatorioId directly into the field, bypassing
                    ' the guarded setter that would now throw.
                    Me._ProjectRelatorioId = value.ProjectRelatorioId
                Else
                    Me._ProjectRelatorioId = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelProjectRelatorio")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' TecnicoId on this row matches EmployeeId on the employee row.
    ''' </summary>
    <Association(Name:="DormeVelEmployeeBasic_DormeVelProjectSubReport", Storage:="_DormeVelEmployeeBasic", ThisKey:="TecnicoId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelProjectSubReports.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectSubReports.Add(Me)
                    ' For example, an employee with EmployeeId 42 sets _TecnicoId to 42; assigning
                    ' Nothing instead sets it to 0.
                    Me._TecnicoId = value.EmployeeId
                Else
                    Me._TecnicoId = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The standard change interfaces, which LINQ to SQL uses for change tracking and data binding
    ''' uses for updates.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field behind the event. Checking it skips
        ' the raise when nobody listens.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' A new args object is built per call, carrying the property or association name passed by
        ' the setter.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
