' Maps three SQL Server tables to LINQ to SQL entity classes. Each column sits in a private field
' that its mapping attribute names as Storage, so the DataContext reads and writes fields
' directly, while application code goes through the properties. Every setter does nothing when the
' value is unchanged. Otherwise it raises PropertyChanging, writes the field, then raises
' PropertyChanged with the property's name. DormeVelMastParameter adds four child collections,
' whose callbacks set each child's back-reference, and one parent reference, whose setter keeps
' ElementId, the parent's collection and the reference in step.
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml


''' <summary>
''' Clase de clase de entidad para la tabla 
''' PI_TblServiceRiskFactor
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="dbo.PI_TblServiceRiskFactor")> _
Public Class PI_TblServiceRiskFactor
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

#Region "ID"
    ''' <summary>
    ''' Written by the DataContext through the Storage mapping rather than through the ID setter, so
    ''' a key filled in after insert raises no change events.
    ''' </summary>
    Private _ID As Long

    ''' <summary>
    ''' IsDbGenerated keeps this column out of the INSERT, so an ID assigned before the first
    ''' SubmitChanges is not stored. AutoSync OnInsert then copies the identity value produced by
    ''' the database back into _ID. A new row reads 0 until then.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ID", AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            ' Plain Long comparison; assigning the current value returns without raising either
            ' event.
            If _ID <> value Then
                ' Must come before the field changes. The DataContext copies the entity's original
                ' values when it receives PropertyChanging and later compares against that copy to
                ' build the UPDATE.
                Me.SendPropertyChanging()
                _ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

#End Region

#Region "CodeServiceExecution"
    ''' <summary>
    ''' Char(10) is fixed length, so SQL Server pads shorter values with trailing spaces. A value
    ''' read back may therefore not equal the string that was assigned.
    ''' </summary>
    Private _CodeServiceExecution As String

    <System.Data.Linq.Mapping.Column(Storage:="_CodeServiceExecution", DbType:="Char(10)")> _
    Public Property CodeServiceExecution() As String
        Get
            Return _CodeServiceExecution
        End Get
        Set(ByVal value As String)
            ' String.Equals is ordinal and case sensitive, and treats two Nothing values as equal.
            ' So "a" to "A" counts as a change while Nothing to Nothing does not, and Nothing and
            ' an empty string are different values here.
            If String.Equals(_CodeServiceExecution, value) = False Then
                Me.SendPropertyChanging()
                _CodeServiceExecution = value
                Me.SendPropertyChanged("CodeServiceExecution")
            End If
        End Set
    End Property

#End Region

#Region "IDRiskFactor"
    ''' <summary>
    ''' Nullable because the Int column allows NULL; Nothing is stored as NULL.
    ''' </summary>
    Private _IDRiskFactor? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_IDRiskFactor", DbType:="Int")> _
    Public Property IDRiskFactor() As Integer?
        Get
            Return _IDRiskFactor
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals compares HasValue first. Nothing against Nothing is equal and raises
            ' nothing, while Nothing against 0 is a change, so clearing a stored 0 does raise both
            ' events.
            If _IDRiskFactor.Equals(value) = False Then
                Me.SendPropertyChanging()
                _IDRiskFactor = value
                Me.SendPropertyChanged("IDRiskFactor")
            End If
        End Set
    End Property

#End Region


#Region "Extensibility"
    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging event in the
    ''' class. Handlers learn which object is about to change but not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Overridable so a subclass can add work around the notification; in this class it is called
    ''' only from the setters, just before a field is written.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If Me.PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the field write with the property's own name, building a new args object on
    ''' each call, unlike the shared changing args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If Me.PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Clase de clase de entidad para la tabla 
''' PI_TblServieCompanyHistory
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="dbo.PI_TblServieCompanyHistory")> _
Public Class PI_TblServieCompanyHistory
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

#Region "ID"
    ''' <summary>
    ''' Same identity key rules as the ID of PI_TblServiceRiskFactor: generated by the database,
    ''' copied back after insert, and 0 on a new row.
    ''' </summary>
    Private _ID As Long

    <System.Data.Linq.Mapping.Column(Storage:="_ID", AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            If _ID <> value Then
                Me.SendPropertyChanging()
                _ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

#End Region

#Region "CodeServiceExecution"
    ''' <summary>
    ''' Same Char(10) padding and ordinal comparison as the matching column in
    ''' PI_TblServiceRiskFactor, with identical mapping.
    ''' </summary>
    Private _CodeServiceExecution As String

    <System.Data.Linq.Mapping.Column(Storage:="_CodeServiceExecution", DbType:="Char(10)")> _
    Public Property CodeServiceExecution() As String
        Get
            Return _CodeServiceExecution
        End Get
        Set(ByVal value As String)
            If String.Equals(_CodeServiceExecution, value) = False Then
                Me.SendPropertyChanging()
                _CodeServiceExecution = value
                Me.SendPropertyChanged("CodeServiceExecution")
            End If
        End Set
    End Property

#End Region

#Region "Years"
    ''' <summary>
    ''' This and every count column down to DaysITA are nullable Int with the same setter pattern.
    ''' Nothing here checks signs or ranges, or that a part does not exceed a total, so any such
    ''' rule rests with callers or the database.
    ''' </summary>
    Private _Years? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_Years", DbType:="Int")> _
    Public Property Years() As Integer?
        Get
            Return _Years
        End Get
        Set(ByVal value As Integer?)
            If _Years.Equals(value) = False Then
                Me.SendPropertyChanging()
                _Years = value
                Me.SendPropertyChanged("Years")
            End If
        End Set
    End Property

#End Region

#Region "NumberofAccidentsworking"
    Private _NumberofAccidentsworking? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_NumberofAccidentsworking", DbType:="Int")> _
    Public Property NumberofAccidentsworking() As Integer?
        Get
            Return _NumberofAccidentsworking
        End Get
        Set(ByVal value As Integer?)
            If _NumberofAccidentsworking.Equals(value) = False Then
                Me.SendPropertyChanging()
                _NumberofAccidentsworking = value
                Me.SendPropertyChanged("NumberofAccidentsworking")
            End If
        End Set
    End Property

#End Region

#Region "NoActuallyWorkedHours"
    Private _NoActuallyWorkedHours? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_NoActuallyWorkedHours", DbType:="Int")> _
    Public Property NoActuallyWorkedHours() As Integer?
        Get
            Return _NoActuallyWorkedHours
        End Get
        Set(ByVal value As Integer?)
            If _NoActuallyWorkedHours.Equals(value) = False Then
                Me.SendPropertyChanging()
                _NoActuallyWorkedHours = value
                Me.SendPropertyChanged("NoActuallyWorkedHours")
            End If
        End Set
    End Property

#End Region

#Region "NoofDaysLost"
    ''' <summary>
    ''' Int is 32 bits both in .NET and in SQL Server, so the full Integer range passes through
    ''' without conversion.
    ''' </summary>
    Private _NoofDaysLost? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_NoofDaysLost", DbType:="Int")> _
    Public Property NoofDaysLost() As Integer?
        Get
            Return _NoofDaysLost
        End Get
        Set(ByVal value As Integer?)
            If _NoofDaysLost.Equals(value) = False Then
                Me.SendPropertyChanging()
                _NoofDaysLost = value
                Me.SendPropertyChanged("NoofDaysLost")
            End If
        End Set
    End Property

#End Region

#Region "TotalNoofAT"
    Private _TotalNoofAT? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_TotalNoofAT", DbType:="Int")> _
    Public Property TotalNoofAT() As Integer?
        Get
            Return _TotalNoofAT
        End Get
        Set(ByVal value As Integer?)
            If _TotalNoofAT.Equals(value) = False Then
                Me.SendPropertyChanging()
                _TotalNoofAT = value
                Me.SendPropertyChanged("TotalNoofAT")
            End If
        End Set
    End Property

#End Region

#Region "NoTotalworking"
    Private _NoTotalworking? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_NoTotalworking", DbType:="Int")> _
    Public Property NoTotalworking() As Integer?
        Get
            Return _NoTotalworking
        End Get
        Set(ByVal value As Integer?)
            If _NoTotalworking.Equals(value) = False Then
                Me.SendPropertyChanging()
                _NoTotalworking = value
                Me.SendPropertyChanged("NoTotalworking")
            End If
        End Set
    End Property

#End Region

#Region "NumberofDeathsAT"
    Private _NumberofDeathsAT? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_NumberofDeathsAT", DbType:="Int")> _
    Public Property NumberofDeathsAT() As Integer?
        Get
            Return _NumberofDeathsAT
        End Get
        Set(ByVal value As Integer?)
            If _NumberofDeathsAT.Equals(value) = False Then
                Me.SendPropertyChanging()
                _NumberofDeathsAT = value
                Me.SendPropertyChanged("NumberofDeathsAT")
            End If
        End Set
    End Property

#End Region

#Region "TotalClaims"
    ''' <summary>
    ''' The boxed comparison unwraps to the contained Integer, so assigning 3 over a stored 3 raises
    ''' nothing, and assigning Nothing over 3 raises both events.
    ''' </summary>
    Private _TotalClaims? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_TotalClaims", DbType:="Int")> _
    Public Property TotalClaims() As Integer?
        Get
            Return _TotalClaims
        End Get
        Set(ByVal value As Integer?)
            If _TotalClaims.Equals(value) = False Then
                Me.SendPropertyChanging()
                _TotalClaims = value
                Me.SendPropertyChanged("TotalClaims")
            End If
        End Set
    End Property

#End Region

#Region "AccidentsInItinere"
    Private _AccidentsInItinere? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_AccidentsInItinere", DbType:="Int")> _
    Public Property AccidentsInItinere() As Integer?
        Get
            Return _AccidentsInItinere
        End Get
        Set(ByVal value As Integer?)
            If _AccidentsInItinere.Equals(value) = False Then
                Me.SendPropertyChanging()
                _AccidentsInItinere = value
                Me.SendPropertyChanged("AccidentsInItinere")
            End If
        End Set
    End Property

#End Region

#Region "AccidentswithIPP"
    Private _AccidentswithIPP? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_AccidentswithIPP", DbType:="Int")> _
    Public Property AccidentswithIPP() As Integer?
        Get
            Return _AccidentswithIPP
        End Get
        Set(ByVal value As Integer?)
            If _AccidentswithIPP.Equals(value) = False Then
                Me.SendPropertyChanging()
                _AccidentswithIPP = value
                Me.SendPropertyChanged("AccidentswithIPP")
            End If
        End Set
    End Property

#End Region

#Region "Deaths"
    Private _Deaths? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_Deaths", DbType:="Int")> _
    Public Property Deaths() As Integer?
        Get
            Return _Deaths
        End Get
        Set(ByVal value As Integer?)
            If _Deaths.Equals(value) = False Then
                Me.SendPropertyChanging()
                _Deaths = value
                Me.SendPropertyChanged("Deaths")
            End If
        End Set
    End Property

#End Region

#Region "DaysITA"
    ''' <summary>
    ''' Last mapped column. Adding another needs a field, a Column attribute whose Storage matches
    ''' the field name exactly, and a setter that raises both events in this same order.
    ''' </summary>
    Private _DaysITA? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_DaysITA", DbType:="Int")> _
    Public Property DaysITA() As Integer?
        Get
            Return _DaysITA
        End Get
        Set(ByVal value As Integer?)
            If _DaysITA.Equals(value) = False Then
                Me.SendPropertyChanging()
                _DaysITA = value
                Me.SendPropertyChanged("DaysITA")
            End If
        End Set
    End Property

#End Region


#Region "Extensibility"
    ''' <summary>
    ''' Separate copy of the empty-name args, because Shared fields belong to each class on its own.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Overridable Sub SendPropertyChanging()
        If Me.PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If Me.PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Clase de clase de entidad para la tabla 
''' DormeVelMastParameters
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="dbo.DormeVelMastParameters")> _
Public Class DormeVelMastParameter
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Creates every collection before any property can be read, since the association getters
    ''' return these fields directly and never create them. Each EntitySet receives the callbacks
    ''' that the set calls when an entity is added or removed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Zones added to this set get their DormeVelMastParameter reference pointed at this object
        ' through attach_DormeVelParameterZones.
        Me._DormeVelParameterZones = New EntitySet(Of DormeVelParameterZone)(AddressOf Me.attach_DormeVelParameterZones, AddressOf Me.detach_DormeVelParameterZones)
        Me._DormeVelMastDiagnosticos = New EntitySet(Of DormeVelMastDiagnostico)(AddressOf Me.attach_DormeVelMastDiagnosticos, AddressOf Me.detach_DormeVelMastDiagnosticos)
        ' Both service-execution collections join ParameterID to ParameterId. They differ only
        ' in which back-reference their callbacks set: DormeVelMastParameter for this one,
        ' DormeVelMastParameter1 for the next.
        Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
        Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
        ' An empty EntityRef has neither a loaded nor an assigned value. That is what lets
        ' ElementId be set directly on a new object, and what makes the first assignment of
        ' DormeVelMastElement run even when it is Nothing.
        Me._DormeVelMastElement = CType(Nothing, EntityRef(Of DormeVelMastElement))
    End Sub

#Region "ParameterID"
    Private _ParameterID As Integer

    ''' <summary>
    ''' Identity key generated on insert and copied back into _ParameterID. All four child
    ''' associations join on this value, which reads 0 on a new object until the insert completes.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ParameterID", AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ParameterID() As Integer
        Get
            Return _ParameterID
        End Get
        Set(ByVal value As Integer)
            If _ParameterID <> value Then
                Me.SendPropertyChanging()
                _ParameterID = value
                Me.SendPropertyChanged("ParameterID")
            End If
        End Set
    End Property

#End Region

#Region "ElementId"
    ''' <summary>
    ''' Foreign key to the parent element, NOT NULL in the database; the DormeVelMastElement setter
    ''' writes this field directly so the key follows the reference.
    ''' </summary>
    Private _ElementId As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_ElementId", DbType:="Int NOT NULL")> _
    Public Property ElementId() As Integer
        Get
            Return _ElementId
        End Get
        Set(ByVal value As Integer)
            If _ElementId <> value Then
                ' ElementId may only change while the element reference is neither loaded nor
                ' assigned. Once it is, this throws
                ' ForeignKeyReferenceAlreadyHasValueException, so the key and the referenced
                ' element cannot disagree. To move the parameter to another element in that
                ' state, assign the DormeVelMastElement property instead.
                If Me._DormeVelMastElement.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                _ElementId = value
                Me.SendPropertyChanged("ElementId")
            End If
        End Set
    End Property

#End Region

#Region "Description"
    Private _Description As String

    ''' <summary>
    ''' Nothing here checks the 200-character limit; the string is handed to the database as it
    ''' stands when changes are submitted.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Description", DbType:="VarChar(200)")> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            If String.Equals(_Description, value) = False Then
                Me.SendPropertyChanging()
                _Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

#End Region

#Region "CriteriaHelp"
    Private _CriteriaHelp As String

    ''' <summary>
    ''' As with Description, the 2000-character limit is not checked in the setter.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_CriteriaHelp", DbType:="VarChar(2000)")> _
    Public Property CriteriaHelp() As String
        Get
            Return _CriteriaHelp
        End Get
        Set(ByVal value As String)
            If String.Equals(_CriteriaHelp, value) = False Then
                Me.SendPropertyChanging()
                _CriteriaHelp = value
                Me.SendPropertyChanged("CriteriaHelp")
            End If
        End Set
    End Property

#End Region

#Region "Weigtage"
    ''' <summary>
    ''' Decimal(5,2) holds at most three digits before the point and two after, for example 999.99;
    ''' the setter does not check this.
    ''' </summary>
    Private _Weigtage? As Decimal

    <System.Data.Linq.Mapping.Column(Storage:="_Weigtage", DbType:="Decimal(5,2)")> _
    Public Property Weigtage() As Decimal?
        Get
            Return _Weigtage
        End Get
        Set(ByVal value As Decimal?)
            ' Decimal equality ignores trailing zeros, so replacing 1.5 with 1.50 counts as no
            ' change and raises nothing.
            If _Weigtage.Equals(value) = False Then
                Me.SendPropertyChanging()
                _Weigtage = value
                Me.SendPropertyChanged("Weigtage")
            End If
        End Set
    End Property

#End Region

#Region "IsActive"
    ''' <summary>
    ''' Three states: True, False, or Nothing for NULL. Nothing and False compare unequal, so
    ''' switching between them is a change.
    ''' </summary>
    Private _IsActive? As Boolean

    <System.Data.Linq.Mapping.Column(Storage:="_IsActive", DbType:="Bit")> _
    Public Property IsActive() As Boolean?
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean?)
            If _IsActive.Equals(value) = False Then
                Me.SendPropertyChanging()
                _IsActive = value
                Me.SendPropertyChanged("IsActive")
            End If
        End Set
    End Property

#End Region

#Region "RowNo"
    Private _RowNo? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_RowNo", DbType:="Int")> _
    Public Property RowNo() As Integer?
        Get
            Return _RowNo
        End Get
        Set(ByVal value As Integer?)
            If _RowNo.Equals(value) = False Then
                Me.SendPropertyChanging()
                _RowNo = value
                Me.SendPropertyChanged("RowNo")
            End If
        End Set
    End Property

#End Region

#Region "ImportId"
    Private _ImportId? As Integer

    <System.Data.Linq.Mapping.Column(Storage:="_ImportId", DbType:="Int")> _
    Public Property ImportId() As Integer?
        Get
            Return _ImportId
        End Get
        Set(ByVal value As Integer?)
            If _ImportId.Equals(value) = False Then
                Me.SendPropertyChanging()
                _ImportId = value
                Me.SendPropertyChanged("ImportId")
            End If
        End Set
    End Property

#End Region

#Region "IsCompanyHistory"
    ''' <summary>
    ''' Same three-state Bit mapping and comparison as IsActive.
    ''' </summary>
    Private _IsCompanyHistory? As Boolean

    <System.Data.Linq.Mapping.Column(Storage:="_IsCompanyHistory", DbType:="Bit")> _
    Public Property IsCompanyHistory() As Boolean?
        Get
            Return _IsCompanyHistory
        End Get
        Set(ByVal value As Boolean?)
            If _IsCompanyHistory.Equals(value) = False Then
                Me.SendPropertyChanging()
                _IsCompanyHistory = value
                Me.SendPropertyChanged("IsCompanyHistory")
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Created in the constructor and never replaced; the setter only copies contents into it.
    ''' </summary>
    Private _DormeVelParameterZones As EntitySet(Of DormeVelParameterZone)

    ''' <summary>
    ''' Joins ParameterID here to ParameterID on the zone. The other collections use ParameterId on
    ''' the child side, and each name must match the child's mapped member exactly.
    ''' </summary>
    <System.Data.Linq.Mapping.Association(Name:="DormeVelMastParameter_DormeVelParameterZone", Storage:="_DormeVelParameterZones", ThisKey:="ParameterID", OtherKey:="ParameterID")> _
    Public Property DormeVelParameterZones() As EntitySet(Of DormeVelParameterZone)
        Get
            Return Me._DormeVelParameterZones
        End Get
        Set(ByVal value As EntitySet(Of DormeVelParameterZone))
            ' Assign replaces the set's contents with those of value, so the attach and detach
            ' callbacks run for entities moving in and out. Code holding the collection from the
            ' getter keeps seeing the same object.
            Me._DormeVelParameterZones.Assign(value)
        End Set
    End Property

    Private _DormeVelMastDiagnosticos As EntitySet(Of DormeVelMastDiagnostico)

    ''' <summary>
    ''' Joins ParameterID to the diagnostic's ParameterId; the set is loaded from the database on
    ''' first enumeration unless load options say otherwise.
    ''' </summary>
    <System.Data.Linq.Mapping.Association(Name:="DormeVelMastParameter_DormeVelMastDiagnostico", Storage:="_DormeVelMastDiagnosticos", ThisKey:="ParameterID", OtherKey:="ParameterId")> _
    Public Property DormeVelMastDiagnosticos() As EntitySet(Of DormeVelMastDiagnostico)
        Get
            Return Me._DormeVelMastDiagnosticos
        End Get
        Set(ByVal value As EntitySet(Of DormeVelMastDiagnostico))
            Me._DormeVelMastDiagnosticos.Assign(value)
        End Set
    End Property

    Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)

    <System.Data.Linq.Mapping.Association(Name:="DormeVelMastParameter_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="ParameterID", OtherKey:="ParameterId")> _
    Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
        Get
            Return Me._DormeVelServiceExecutions
        End Get
        Set(ByVal value As EntitySet(Of DormeVelServiceExecution))
            Me._DormeVelServiceExecutions.Assign(value)
        End Set
    End Property

    Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)

    ''' <summary>
    ''' Same key pair as the previous association, so a child row whose ParameterId equals this
    ''' ParameterID appears in both sets when they are loaded from the database.
    ''' </summary>
    <System.Data.Linq.Mapping.Association(Name:="DormeVelMastParameter_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="ParameterID", OtherKey:="ParameterId")> _
    Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
        Get
            Return Me._DormeVelServiceExecutions1
        End Get
        Set(ByVal value As EntitySet(Of DormeVelServiceExecution))
            Me._DormeVelServiceExecutions1.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Starts empty. It is read through DormeVelMastElement and tested by the ElementId setter
    ''' before that setter allows a change.
    ''' </summary>
    Private _DormeVelMastElement As EntityRef(Of DormeVelMastElement)

#Region "DormeVelMastElement_DormeVelMastParameter"

    ''' <summary>
    ''' DeleteOnNull means that setting this reference to Nothing makes SubmitChanges delete the
    ''' parameter row rather than write a changed ElementId.
    ''' </summary>
    <System.Data.Linq.Mapping.Association(Name:="DormeVelMastElement_DormeVelMastParameter", Storage:="_DormeVelMastElement", ThisKey:="ElementId", OtherKey:="ElementID", IsForeignKey:=True, DeleteOnNull:=True, DeleteRule:="CASCADE")> _
    Public Property DormeVelMastElement() As DormeVelMastElement
        Get
            Return Me._DormeVelMastElement.Entity
        End Get
        Set(ByVal value As DormeVelMastElement)
            ' Captured before anything changes so the parameter can be taken out of the old
            ' element's collection.
            Dim previousValue As DormeVelMastElement = Me._DormeVelMastElement.Entity
            ' Runs on a real change, or on the first assignment of an unloaded reference even when
            ' the value matches. So assigning Nothing to a new object still marks the reference as
            ' assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastElement.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Cleared before Remove. If Remove leads back into this setter with Nothing,
                    ' old and new are then both Nothing on an assigned reference, and the nested
                    ' call does nothing.
                    Me._DormeVelMastElement.Entity = Nothing
                    previousValue.DormeVelMastParameters.Remove(Me)
                End If
                ' Set before Add for the same reason: a nested assignment of this same element
                ' finds it equal and returns.
                Me._DormeVelMastElement.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelMastParameters.Add(Me)
                    ' Writes the field rather than ElementId, whose setter would now throw and
                    ' would raise a second pair of events. Example: moving from element 7 to
                    ' element 9 removes the parameter from element 7's DormeVelMastParameters,
                    ' adds it to element 9's, and leaves _ElementId at 9.
                    Me._ElementId = value.ElementID
                Else
                    ' The key becomes 0; with DeleteOnNull the row is deleted on submit rather
                    ' than saved with it.
                    Me._ElementId = 0
                End If
                Me.SendPropertyChanged("DormeVelMastElement")
            End If
        End Set
    End Property

#End Region


#Region "Extensibility"
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Also called from each attach and detach callback below, so the DataContext copies this
    ''' parent's values before its collections change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If Me.PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If Me.PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Called by the zone set when an entity is added, including through Assign; hands the link to
    ''' the child's DormeVelMastParameter property.
    ''' </summary>
    Private Sub attach_DormeVelParameterZones(ByVal entity As DormeVelParameterZone)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Me
    End Sub

    ''' <summary>
    ''' Called when a zone leaves the set, for example through Remove or Assign; the child's
    ''' reference becomes Nothing.
    ''' </summary>
    Private Sub detach_DormeVelParameterZones(ByVal entity As DormeVelParameterZone)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the zone callbacks, for diagnostics added to DormeVelMastDiagnosticos.
    ''' </summary>
    Private Sub attach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Me
    End Sub

    ''' <summary>
    ''' Clears the diagnostic's link when it is removed from the set.
    ''' </summary>
    Private Sub detach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Nothing
    End Sub

    ''' <summary>
    ''' Points the first of the two back-references on a service execution at this object.
    ''' </summary>
    Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Me
    End Sub

    ''' <summary>
    ''' Clears only DormeVelMastParameter on the removed child.
    ''' </summary>
    Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter = Nothing
    End Sub

    ''' <summary>
    ''' This callback sets DormeVelMastParameter1 rather than DormeVelMastParameter. A child placed
    ''' in this collection is linked through the second reference, not the first.
    ''' </summary>
    Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter1 = Me
    End Sub

    ''' <summary>
    ''' Clears DormeVelMastParameter1 only, so removing a child from this set leaves any link it has
    ''' through DormeVelMastParameter untouched.
    ''' </summary>
    Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastParameter1 = Nothing
    End Sub

End Class
