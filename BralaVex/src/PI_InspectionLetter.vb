' Maps one row of dbo.PI_InspectionLetters for LINQ to SQL and raises change notifications so that
' a DataContext or a UI binding can track edits. Scalar properties wrap private storage fields.
' Each setter raises PropertyChanging before it writes and PropertyChanged after, and only when
' the value really differs. Two EntityRef associations link the letter to a report template and a
' scheduling record. Their setters keep three things in step: the parent's PI_InspectionLetters
' collection, the stored foreign-key field and the EntityRef itself.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' Each Column attribute names a Storage field, so LINQ to SQL fills those fields directly when it
''' loads rows, without going through the setters or raising events.
''' </summary>
<Table(Name:="dbo.PI_InspectionLetters")>  _
Public Class [PI_InspectionLetter]
    Implements ComponentModel.INotifyPropertyChanging, ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance is reused for every PropertyChanging event, and its property name is
    ''' empty, so listeners learn only that something is about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    ''' <summary>
    ''' Non-null key that matches DormeVelAgendamentor.AgendamentorId through the association
    ''' declared below.
    ''' </summary>
    Private _AgendamentorId_CH_tblagendamentor As Integer
    
    Private _ID_PI_MailType As System.Nullable(Of Integer)
    
    Private _EntityType As String
    
    Private _RelatorioTemplateId As System.Nullable(Of Integer)
    
    Private _LastPrintDate As System.Nullable(Of Date)
    
    Private _LastMailedDate As System.Nullable(Of Date)
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreatedDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' The EntityRef holds the related template once it is loaded or assigned, and its
    ''' HasLoadedOrAssignedValue flag drives the key locks in the key setters.
    ''' </summary>
    Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
    
    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
    
    ''' <summary>
    ''' Both EntityRefs are created here, so every later HasLoadedOrAssignedValue or Entity access
    ''' has a value to work on.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._DormeVelRelatorioTemplate = New EntityRef(Of DormeVelRelatorioTemplate)
        Me._DormeVelAgendamentor = New EntityRef(Of DormeVelAgendamentor)
    End Sub
    
    ''' <summary>
    ''' The database assigns this identity. AutoSync.OnInsert copies the new value back into _ID
    ''' after an insert is submitted, so a letter that has not been saved reads 0.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Assigning the current value does nothing and raises no events, so no change is
            ' recorded.
            If ((Me._ID = Value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = Value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Column(Storage:="_AgendamentorId_CH_tblagendamentor", DbType:="Int NOT NULL")>  _
    Public Property AgendamentorId_CH_tblagendamentor() As Integer
        Get
            Return Me._AgendamentorId_CH_tblagendamentor
        End Get
        Set
            If ((Me._AgendamentorId_CH_tblagendamentor = Value)  _
                        = false) Then
                ' Once the scheduling record is loaded or assigned, this key is locked and the
                ' setter throws. Change the link through DormeVelAgendamentor, which keeps the key
                ' and the entity in step.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._AgendamentorId_CH_tblagendamentor = Value
                Me.SendPropertyChanged("AgendamentorId_CH_tblagendamentor")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_MailType", DbType:="Int")>  _
    Public Property ID_PI_MailType() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_MailType
        End Get
        Set
            ' Nullable Equals treats two empty values as equal but an empty value and 0 as
            ' different, so setting 0 over Nothing still raises both events.
            If (Me._ID_PI_MailType.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_MailType = Value
                Me.SendPropertyChanged("ID_PI_MailType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column is fixed-length Char(3). SQL Server pads shorter values with spaces, so a value
    ''' read back can differ from the one written.
    ''' </summary>
    <Column(Storage:="_EntityType", DbType:="Char(3)")>  _
    Public Property EntityType() As String
        Get
            Return Me._EntityType
        End Get
        Set
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' "ab" and "AB" count as a change.
            If (String.Equals(Me._EntityType, Value) = false) Then
                Me.SendPropertyChanging
                Me._EntityType = Value
                Me.SendPropertyChanged("EntityType")
            End If
        End Set
    End Property
    
    <Column(Storage:="_RelatorioTemplateId", DbType:="Int")>  _
    Public Property RelatorioTemplateId() As System.Nullable(Of Integer)
        Get
            Return Me._RelatorioTemplateId
        End Get
        Set
            If (Me._RelatorioTemplateId.Equals(Value) = false) Then
                ' Once the template is loaded or assigned, this key is locked and the setter
                ' throws. Change the link through DormeVelRelatorioTemplate instead.
                If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._RelatorioTemplateId = Value
                Me.SendPropertyChanged("RelatorioTemplateId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_LastPrintDate", DbType:="DateTime")>  _
    Public Property LastPrintDate() As System.Nullable(Of Date)
        Get
            Return Me._LastPrintDate
        End Get
        Set
            If (Me._LastPrintDate.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._LastPrintDate = Value
                Me.SendPropertyChanged("LastPrintDate")
            End If
        End Set
    End Property
    
    <Column(Storage:="_LastMailedDate", DbType:="DateTime")>  _
    Public Property LastMailedDate() As System.Nullable(Of Date)
        Get
            Return Me._LastMailedDate
        End Get
        Set
            If (Me._LastMailedDate.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._LastMailedDate = Value
                Me.SendPropertyChanged("LastMailedDate")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = Value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = Value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUserId = Value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(Value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = Value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' IsForeignKey marks this side as the holder of RelatorioTemplateId, and OtherKey names the
    ''' template's matching column.
    ''' </summary>
    <Association(Name:="DormeVelRelatorioTemplate_PI_InspectionLetter", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
    Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
        Get
            Return Me._DormeVelRelatorioTemplate.Entity
        End Get
        Set
            Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
            ' The body also runs when the reference was never loaded or assigned, even if the
            ' value is Nothing, so the first assignment always sets the key and marks the
            ' reference as assigned.
            If ((Object.Equals(previousValue, Value) = false)  _
                        OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The letter leaves the old template's collection before it joins the new one, so
                ' it never sits in two collections at once.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelRelatorioTemplate.Entity = Nothing
                    previousValue.PI_InspectionLetters.Remove(Me)
                End If
                Me._DormeVelRelatorioTemplate.Entity = Value
                If (Not (Value) Is Nothing) Then
                    Value.PI_InspectionLetters.Add(Me)
                    ' The key field is written directly. This skips the lock check and raises no
                    ' "RelatorioTemplateId" event; only "DormeVelRelatorioTemplate" is announced.
                    Me._RelatorioTemplateId = Value.RelatorioTemplateId
                Else
                    ' Removing the template empties the nullable key rather than setting it to 0.
                    Me._RelatorioTemplateId = CType(Nothing,Integer?)
                End If
                ' This is raised only after the entity, the collections and the key all agree.
                Me.SendPropertyChanged("DormeVelRelatorioTemplate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern as the template association, but the key here is a non-null Integer.
    ''' </summary>
    <Association(Name:="DormeVelAgendamentor_PI_InspectionLetter", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_CH_tblagendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            If ((Object.Equals(previousValue, Value) = false)  _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.PI_InspectionLetters.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = Value
                If (Not (Value) Is Nothing) Then
                    Value.PI_InspectionLetters.Add(Me)
                    ' As with the template key, this is written straight to the field, with no
                    ' lock check and no key-property event.
                    Me._AgendamentorId_CH_tblagendamentor = Value.AgendamentorId
                Else
                    ' The key cannot be empty, so removing the scheduling record sets it to 0. For
                    ' example, assigning Nothing after record 42 leaves the key at 0, not 42.
                    Me._AgendamentorId_CH_tblagendamentor = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Raised with the shared empty-name arguments before every accepted change.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    ''' <summary>
    ''' Raised after each accepted change with the name of the property. An association change names
    ''' only the association, not its key.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' The check on the compiler-generated delegate field means nothing is done when no handler
        ' is attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        ' The check also skips creating a new PropertyChangedEventArgs when no one is listening.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
