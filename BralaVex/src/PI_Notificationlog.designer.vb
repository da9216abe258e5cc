Option Strict On
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Notificationlog")>  _
Public Class PI_Notificationlog
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _MAIL_ID_TBLMAIL As System.Nullable(Of Long)
	
	Private _AgendamentorId_Ch_tblagendamentor As System.Nullable(Of Integer)
	
	Private _Type As String
	
	Private _ISActive As System.Nullable(Of Boolean)
	
	Private _ID_PI_ReportGeneration As System.Nullable(Of Long)
	
	Private _tblMail As System.Data.Linq.EntityRef(Of tblMail)
	
	Private _DormeVelAgendamentor As System.Data.Linq.EntityRef(Of DormeVelAgendamentor)
	
    Public Sub New()
		MyBase.New
		Me._tblMail = CType(Nothing,System.Data.Linq.EntityRef(Of tblMail))
		Me._DormeVelAgendamentor = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelAgendamentor))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MAIL_ID_TBLMAIL", DbType:="BigInt")>  _
	Public Property MAIL_ID_TBLMAIL() As System.Nullable(Of Long)
		Get
			Return Me._MAIL_ID_TBLMAIL
		End Get
		Set
			If (Me._MAIL_ID_TBLMAIL.Equals(value) = false) Then
				If Me._tblMail.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._MAIL_ID_TBLMAIL = value
				Me.SendPropertyChanged("MAIL_ID_TBLMAIL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_Ch_tblagendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_Ch_tblagendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_Ch_tblagendamentor
		End Get
		Set
			If (Me._AgendamentorId_Ch_tblagendamentor.Equals(value) = false) Then
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._AgendamentorId_Ch_tblagendamentor = value
				Me.SendPropertyChanged("AgendamentorId_Ch_tblagendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Type", DbType:="Char(3)")>  _
	Public Property Type() As String
		Get
			Return Me._Type
		End Get
		Set
			If (String.Equals(Me._Type, value) = false) Then
				Me.SendPropertyChanging
				Me._Type = value
				Me.SendPropertyChanged("Type")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ISActive", DbType:="Bit")>  _
	Public Property ISActive() As System.Nullable(Of Boolean)
		Get
			Return Me._ISActive
		End Get
		Set
			If (Me._ISActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ISActive = value
				Me.SendPropertyChanged("ISActive")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ReportGeneration", DbType:="BigInt")>  _
	Public Property ID_PI_ReportGeneration() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ReportGeneration
		End Get
		Set
			If (Me._ID_PI_ReportGeneration.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ReportGeneration = value
				Me.SendPropertyChanged("ID_PI_ReportGeneration")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="tblMail_PI_Notificationlog", Storage:="_tblMail", ThisKey:="MAIL_ID_TBLMAIL", OtherKey:="MAIL_ID", IsForeignKey:=true)>  _
	Public Property tblMail() As tblMail
		Get
			Return Me._tblMail.Entity
		End Get
		Set
			Dim previousValue As tblMail = Me._tblMail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._tblMail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._tblMail.Entity = Nothing
					previousValue.PI_Notificationlogs.Remove(Me)
				End If
				Me._tblMail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Notificationlogs.Add(Me)
					Me._MAIL_ID_TBLMAIL = value.MAIL_ID
				Else
					Me._MAIL_ID_TBLMAIL = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("tblMail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_Notificationlog", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_Ch_tblagendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_Notificationlogs.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Notificationlogs.Add(Me)
					Me._AgendamentorId_Ch_tblagendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_Ch_tblagendamentor = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangingEvent) Is Nothing)) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangedEvent) Is Nothing)) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
