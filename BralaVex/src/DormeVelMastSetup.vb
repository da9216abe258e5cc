' Gives LINQ to SQL a typed view of dbo.DormeVelMastSetup: the Table and Column attributes tie
' each property to a column, and the Storage names point the mapper at the private fields behind
' them. Each column setter follows one sequence: it compares the new value with the field, calls
' its partial Changing hook, raises PropertyChanging, writes the field, raises PropertyChanged,
' then calls its partial Changed hook. The client key and the DormeVelClientBasic reference share
' one foreign key, and whichever one is set must respect the other. The constructor has to create
' the EntityRef before any setter or association code runs.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


	
<Table(Name:="dbo.DormeVelMastSetup")>  _
Partial Public Class DormeVelMastSetup
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Maps one row of dbo.DormeVelMastSetup. Every setter raises PropertyChanging before it writes
	''' its field and PropertyChanged after. This one shared argument object is sent with every
	''' PropertyChanging, so its property name is always empty and listeners cannot tell which
	''' member is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Primary key filled by the database identity column. AutoSync.OnInsert copies the generated
	''' number back into this field after an insert, so a new row reads 0 here until it is
	''' submitted.
	''' </summary>
	Private _SetupID As Integer
	
	''' <summary>
	''' Baixa, Medio and Elevado are Decimal(6,2) columns: six digits with two after the point, so
	''' stored values range from -9999.99 to 9999.99.
	''' </summary>
	Private _Baixa As System.Nullable(Of Decimal)
	
	Private _Medio As System.Nullable(Of Decimal)
	
	Private _Elevado As System.Nullable(Of Decimal)
	
	Private _NoofDays As System.Nullable(Of Integer)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Starttime through LunchEndTime are compared as whole Date values by their setters, so 09:00
	''' on two different days counts as a change and raises both events.
	''' </summary>
	Private _Starttime As System.Nullable(Of Date)
	
	Private _Endtime As System.Nullable(Of Date)
	
	Private _LunchStartTime As System.Nullable(Of Date)
	
	Private _LunchEndTime As System.Nullable(Of Date)
	
	Private _ReportTollerance As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nullable Boolean over a Bit column, where Nothing, False and True are three distinct values.
	''' Equals treats False and Nothing as different, so switching between them raises the change
	''' events.
	''' </summary>
	Private _IsFormulaColumn As System.Nullable(Of Boolean)
	
	Private _IsSpecificationManagement As System.Nullable(Of Boolean)
	
	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
	
	''' <summary>
	''' Char(1) column held as a single Nullable Char. A NULL in the column is Nothing here, and any
	''' other value is exactly one character.
	''' </summary>
	Private _From_DateType As System.Nullable(Of Char)
	
	Private _To_DateType As System.Nullable(Of Char)
	
	Private _CustomeFromDate As System.Nullable(Of Date)
	
	Private _CustomeToDate As System.Nullable(Of Date)
	
	Private _To_AddDays As System.Nullable(Of Integer)
	
	Private _NotifiyVersionUpdate As System.Nullable(Of Boolean)
	
	Private _NotifiyChecklistChanges As System.Nullable(Of Boolean)
	
	Private _NotifiyScheduleinfo As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Holds the optional client row. ClientID_DormeVelClientBasic must agree with it, and the
	''' DormeVelClientBasic setter below keeps the two in step.
	''' </summary>
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	#Region "Extensibility Method Definitions"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnSetupIDChanging(value As Integer)
    End Sub
    Partial Private Sub OnSetupIDChanged()
    End Sub
    Partial Private Sub OnBaixaChanging(value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnBaixaChanged()
    End Sub
    Partial Private Sub OnMedioChanging(value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnMedioChanged()
    End Sub
    Partial Private Sub OnElevadoChanging(value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnElevadoChanged()
    End Sub
    Partial Private Sub OnNoOfDaysChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnNoOfDaysChanged()
    End Sub
    Partial Private Sub OnCreatorUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreatorUserIdChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnModifierUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifierUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnStarttimeChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnStarttimeChanged()
    End Sub
    Partial Private Sub OnEndtimeChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnEndtimeChanged()
    End Sub
    Partial Private Sub OnLunchStartTimeChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnLunchStartTimeChanged()
    End Sub
    Partial Private Sub OnLunchEndTimeChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnLunchEndTimeChanged()
    End Sub
    Partial Private Sub OnReportTolleranceChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnReportTolleranceChanged()
    End Sub
    Partial Private Sub OnIsFormulaColumnChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsFormulaColumnChanged()
    End Sub
    Partial Private Sub OnIsSpecificationManagementChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsSpecificationManagementChanged()
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanged()
    End Sub
    Partial Private Sub OnFrom_DateTypeChanging(value As System.Nullable(Of Char))
    End Sub
    Partial Private Sub OnFrom_DateTypeChanged()
    End Sub
    Partial Private Sub OnTo_DateTypeChanging(value As System.Nullable(Of Char))
    End Sub
    Partial Private Sub OnTo_DateTypeChanged()
    End Sub
    Partial Private Sub OnCustomeFromDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCustomeFromDateChanged()
    End Sub
    Partial Private Sub OnCustomeToDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCustomeToDateChanged()
    End Sub
    Partial Private Sub OnTo_AddDaysChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnTo_AddDaysChanged()
    End Sub
    Partial Private Sub OnNotifiyVersionUpdateChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnNotifiyVersionUpdateChanged()
    End Sub
    Partial Private Sub OnNotifiyChecklistChangesChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnNotifiyChecklistChangesChanged()
    End Sub
    Partial Private Sub OnNotifiyScheduleinfoChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnNotifiyScheduleinfoChanged()
    End Sub
    #End Region
	
	Public Sub New()
		MyBase.New
		' The EntityRef must exist before anything touches DormeVelClientBasic or
		' ClientID_DormeVelClientBasic, because both setters read HasLoadedOrAssignedValue and
		' Entity from it.
		Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
		' OnCreated runs last, so an implementation of the partial hook sees the reference already
		' created. With no implementation the call does nothing.
		OnCreated
	End Sub
	
	''' <summary>
	''' IsDbGenerated tells the mapper to leave this column out of an insert and read back the
	''' generated value, so setting SetupID by hand on a new row does not choose its stored key.
	''' </summary>
	<Column(Storage:="_SetupID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property SetupID() As Integer
		Get
			Return Me._SetupID
		End Get
		Set
			' Plain Integer comparison: assigning the value already held returns at once with no
			' hooks or events, for example setting 5 when SetupID is already 5.
			If ((Me._SetupID = value)  _
						=  false) Then
				' The partial Changing hook sees the incoming value while the field still holds
				' the old one. The Changed hook at the end runs only after the field is written
				' and both events are raised.
				Me.OnSetupIDChanging(value)
				' PropertyChanging goes out before the field is written, which lets a change
				' tracker record the old value first.
				Me.SendPropertyChanging
				Me._SetupID = value
				' PropertyChanged carries the property name, unlike PropertyChanging, so listeners
				' learn which column changed only after the write.
				Me.SendPropertyChanged("SetupID")
				Me.OnSetupIDChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Baixa", DbType:="Decimal(6,2)")>  _
	Public Property Baixa() As System.Nullable(Of Decimal)
		Get
			Return Me._Baixa
		End Get
		Set
			' Nullable Equals treats Nothing as equal to Nothing and compares decimals by value.
			' Nothing to 1.50, or 1.50 to 2.00, raises the events. 1.50 to 1.50 does nothing, and
			' so does 1.5 to 1.50, because Decimal ignores trailing zeros when comparing.
			If (Me._Baixa.Equals(value) = false) Then
				Me.OnBaixaChanging(value)
				Me.SendPropertyChanging
				Me._Baixa = value
				Me.SendPropertyChanged("Baixa")
				Me.OnBaixaChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Medio", DbType:="Decimal(6,2)")>  _
	Public Property Medio() As System.Nullable(Of Decimal)
		Get
			Return Me._Medio
		End Get
		Set
			If (Me._Medio.Equals(value) = false) Then
				Me.OnMedioChanging(value)
				Me.SendPropertyChanging
				Me._Medio = value
				Me.SendPropertyChanged("Medio")
				Me.OnMedioChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Elevado", DbType:="Decimal(6,2)")>  _
	Public Property Elevado() As System.Nullable(Of Decimal)
		Get
			Return Me._Elevado
		End Get
		Set
			If (Me._Elevado.Equals(value) = false) Then
				Me.OnElevadoChanging(value)
				Me.SendPropertyChanging
				Me._Elevado = value
				Me.SendPropertyChanged("Elevado")
				Me.OnElevadoChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_NoofDays", DbType:="Int")>  _
	Public Property NoofDays() As System.Nullable(Of Integer)
		Get
			Return Me._NoofDays
		End Get
		Set
			If (Me._NoofDays.Equals(value) = false) Then
				Me.OnNoOfDaysChanging(value)
				Me.SendPropertyChanging
				Me._NoofDays = value
				Me.SendPropertyChanged("NoofDays")
				Me.OnNoOfDaysChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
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
	
	<Column(Storage:="_Starttime", DbType:="DateTime")>  _
	Public Property Starttime() As System.Nullable(Of Date)
		Get
			Return Me._Starttime
		End Get
		Set
			If (Me._Starttime.Equals(value) = false) Then
				Me.OnStarttimeChanging(value)
				Me.SendPropertyChanging
				Me._Starttime = value
				Me.SendPropertyChanged("Starttime")
				Me.OnStarttimeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Endtime", DbType:="DateTime")>  _
	Public Property Endtime() As System.Nullable(Of Date)
		Get
			Return Me._Endtime
		End Get
		Set
			If (Me._Endtime.Equals(value) = false) Then
				Me.OnEndtimeChanging(value)
				Me.SendPropertyChanging
				Me._Endtime = value
				Me.SendPropertyChanged("Endtime")
				Me.OnEndtimeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_LunchStartTime", DbType:="DateTime")>  _
	Public Property LunchStartTime() As System.Nullable(Of Date)
		Get
			Return Me._LunchStartTime
		End Get
		Set
			If (Me._LunchStartTime.Equals(value) = false) Then
				Me.OnLunchStartTimeChanging(value)
				Me.SendPropertyChanging
				Me._LunchStartTime = value
				Me.SendPropertyChanged("LunchStartTime")
				Me.OnLunchStartTimeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_LunchEndTime", DbType:="DateTime")>  _
	Public Property LunchEndTime() As System.Nullable(Of Date)
		Get
			Return Me._LunchEndTime
		End Get
		Set
			If (Me._LunchEndTime.Equals(value) = false) Then
				Me.OnLunchEndTimeChanging(value)
				Me.SendPropertyChanging
				Me._LunchEndTime = value
				Me.SendPropertyChanged("LunchEndTime")
				Me.OnLunchEndTimeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ReportTollerance", DbType:="Int")>  _
	Public Property ReportTollerance() As System.Nullable(Of Integer)
		Get
			Return Me._ReportTollerance
		End Get
		Set
			If (Me._ReportTollerance.Equals(value) = false) Then
				Me.OnReportTolleranceChanging(value)
				Me.SendPropertyChanging
				Me._ReportTollerance = value
				Me.SendPropertyChanged("ReportTollerance")
				Me.OnReportTolleranceChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsFormulaColumn", DbType:="Bit")>  _
	Public Property IsFormulaColumn() As System.Nullable(Of Boolean)
		Get
			Return Me._IsFormulaColumn
		End Get
		Set
			If (Me._IsFormulaColumn.Equals(value) = false) Then
				Me.OnIsFormulaColumnChanging(value)
				Me.SendPropertyChanging
				Me._IsFormulaColumn = value
				Me.SendPropertyChanged("IsFormulaColumn")
				Me.OnIsFormulaColumnChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsSpecificationManagement", DbType:="Bit")>  _
	Public Property IsSpecificationManagement() As System.Nullable(Of Boolean)
		Get
			Return Me._IsSpecificationManagement
		End Get
		Set
			If (Me._IsSpecificationManagement.Equals(value) = false) Then
				Me.OnIsSpecificationManagementChanging(value)
				Me.SendPropertyChanging
				Me._IsSpecificationManagement = value
				Me.SendPropertyChanged("IsSpecificationManagement")
				Me.OnIsSpecificationManagementChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Foreign key to DormeVelClientBasic.ClientID. Nothing means no client.
	''' </summary>
	<Column(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
	Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set
			' The comparison comes before the reference check, so assigning the key the row
			' already holds never throws, even after the client reference has been loaded.
			If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
				' Once the client reference has been loaded or assigned, the key can no longer be
				' changed here. Assign DormeVelClientBasic instead, which updates this key itself.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				' Reached only while the reference is neither loaded nor assigned. The
				' association's ThisKey names this field, so the key set here is what links the
				' row to a client.
				Me.OnClientID_DormeVelClientBasicChanging(value)
				Me.SendPropertyChanging
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
				Me.OnClientID_DormeVelClientBasicChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_From_DateType", DbType:="Char(1)")>  _
	Public Property From_DateType() As System.Nullable(Of Char)
		Get
			Return Me._From_DateType
		End Get
		Set
			' Char comparison is exact, so 'a' and 'A' are different values and switching between
			' them raises the events.
			If (Me._From_DateType.Equals(value) = false) Then
				Me.OnFrom_DateTypeChanging(value)
				Me.SendPropertyChanging
				Me._From_DateType = value
				Me.SendPropertyChanged("From_DateType")
				Me.OnFrom_DateTypeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_To_DateType", DbType:="Char(1)")>  _
	Public Property To_DateType() As System.Nullable(Of Char)
		Get
			Return Me._To_DateType
		End Get
		Set
			If (Me._To_DateType.Equals(value) = false) Then
				Me.OnTo_DateTypeChanging(value)
				Me.SendPropertyChanging
				Me._To_DateType = value
				Me.SendPropertyChanged("To_DateType")
				Me.OnTo_DateTypeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CustomeFromDate", DbType:="DateTime")>  _
	Public Property CustomeFromDate() As System.Nullable(Of Date)
		Get
			Return Me._CustomeFromDate
		End Get
		Set
			If (Me._CustomeFromDate.Equals(value) = false) Then
				Me.OnCustomeFromDateChanging(value)
				Me.SendPropertyChanging
				Me._CustomeFromDate = value
				Me.SendPropertyChanged("CustomeFromDate")
				Me.OnCustomeFromDateChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CustomeToDate", DbType:="DateTime")>  _
	Public Property CustomeToDate() As System.Nullable(Of Date)
		Get
			Return Me._CustomeToDate
		End Get
		Set
			If (Me._CustomeToDate.Equals(value) = false) Then
				Me.OnCustomeToDateChanging(value)
				Me.SendPropertyChanging
				Me._CustomeToDate = value
				Me.SendPropertyChanged("CustomeToDate")
				Me.OnCustomeToDateChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_To_AddDays", DbType:="Int")>  _
	Public Property To_AddDays() As System.Nullable(Of Integer)
		Get
			Return Me._To_AddDays
		End Get
		Set
			If (Me._To_AddDays.Equals(value) = false) Then
				Me.OnTo_AddDaysChanging(value)
				Me.SendPropertyChanging
				Me._To_AddDays = value
				Me.SendPropertyChanged("To_AddDays")
				Me.OnTo_AddDaysChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_NotifiyVersionUpdate", DbType:="Bit")>  _
	Public Property NotifiyVersionUpdate() As System.Nullable(Of Boolean)
		Get
			Return Me._NotifiyVersionUpdate
		End Get
		Set
			If (Me._NotifiyVersionUpdate.Equals(value) = false) Then
				Me.OnNotifiyVersionUpdateChanging(value)
				Me.SendPropertyChanging
				Me._NotifiyVersionUpdate = value
				Me.SendPropertyChanged("NotifiyVersionUpdate")
				Me.OnNotifiyVersionUpdateChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_NotifiyChecklistChanges", DbType:="Bit")>  _
	Public Property NotifiyChecklistChanges() As System.Nullable(Of Boolean)
		Get
			Return Me._NotifiyChecklistChanges
		End Get
		Set
			If (Me._NotifiyChecklistChanges.Equals(value) = false) Then
				Me.OnNotifiyChecklistChangesChanging(value)
				Me.SendPropertyChanging
				Me._NotifiyChecklistChanges = value
				Me.SendPropertyChanged("NotifiyChecklistChanges")
				Me.OnNotifiyChecklistChangesChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_NotifiyScheduleinfo", DbType:="Bit")>  _
	Public Property NotifiyScheduleinfo() As System.Nullable(Of Boolean)
		Get
			Return Me._NotifiyScheduleinfo
		End Get
		Set
			If (Me._NotifiyScheduleinfo.Equals(value) = false) Then
				Me.OnNotifiyScheduleinfoChanging(value)
				Me.SendPropertyChanging
				Me._NotifiyScheduleinfo = value
				Me.SendPropertyChanged("NotifiyScheduleinfo")
				Me.OnNotifiyScheduleinfoChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Setting this moves the row between the clients' DormeVelMastSetups collections and copies the
	''' new client's key.
	''' </summary>
	<Association(Name:="DormeVelClientBasic_DormeVelMastSetup", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			' Captured before anything changes, so the old client can still be found and detached
			' after the reference is overwritten.
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' Runs when the client differs, or when the reference has never been loaded or
			' assigned. In the second case even a first assignment of Nothing goes through and
			' marks the reference as assigned, after which ClientID_DormeVelClientBasic can no
			' longer be set directly.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				' One PropertyChanging covers the whole switch, including the key written below.
				' No ClientID hooks run, because the key is written to its field rather than
				' through its property.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the row leaves the old client's collection.
					' Code that reads DormeVelClientBasic during that removal already sees
					' Nothing, and a call back into this setter with Nothing finds nothing left to
					' detach.
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.DormeVelMastSetups.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastSetups.Add(Me)
					' For example, moving the row from a client with ClientID 3 to one with
					' ClientID 7 removes it from the first client's DormeVelMastSetups, adds it to
					' the second's, and leaves the key at 7 without the ClientID setter's check
					' running.
					Me._ClientID_DormeVelClientBasic = value.ClientID
				Else
					' Clearing the client also clears the key to Nothing, so a saved row would
					' then hold NULL in that column.
					Me._ClientID_DormeVelClientBasic = Nothing
				End If
				' Only the association name is reported, not ClientID_DormeVelClientBasic, even
				' though both changed.
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Both events are raised only through SendPropertyChanging and SendPropertyChanged below.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden delegate field VB creates for the PropertyChanging
		' event. It stays Nothing until a handler is attached, so with no listener nothing is
		' raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Overridable, so a derived class can intercept every change notification. Each call builds
	''' new arguments holding the name the setter passed, such as "Baixa" or "DormeVelClientBasic".
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
End Class
