''' <summary>
''' Maps dbo.WelmeriaReportService rows for LINQ to SQL. ReportServiceId is the database-generated
''' primary key, and the other columns hold project, template, version, report name and status
''' values, most of them optional. Every setter writes only when the new value differs, and it wraps
''' the write between SendPropertyChanging and SendPropertyChanged so a DataContext sees each edit
''' through the events. The class does no validation of its own, so lengths and nullability are left
''' to the database.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.WelmeriaReportService")>  _
Public Class WelmeriaReportService
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	Private _ReportServiceId As Integer
	
	Private _ProjectId As Integer
	
	Private _RelatorioId As System.Nullable(Of Integer)
	
	Private _SubReportId As System.Nullable(Of Integer)
	
	Private _TemplateId As Integer
	
	Private _TemplateName As String
	
	Private _IsMainReport As System.Nullable(Of Boolean)
	
	Private _ProjectObjectId As System.Nullable(Of Integer)
	
	Private _Version As String
	
	Private _GeneratedReportName As String
	
	Private _ReportStatus As System.Nullable(Of Char)
	
	Private _ReportStatusDesc As String
	
	Private _ReportVerificacao As String
	
	Private _SubReportNeeded As String
	
	Private _ReportName As String
	
	''' <summary>
	''' This one instance is reused for every PropertyChanging event. Its empty name tells listeners
	''' a change is coming without naming the property, and it avoids allocating new arguments on
	''' each set.
	''' </summary>
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' ReportServiceId is the only key column and is filled by IDENTITY. After an insert,
	''' AutoSync.OnInsert copies the generated number into the Storage field, so a new instance
	''' reads 0 until then.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportServiceId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ReportServiceId() As Integer
		Get
			Return Me._ReportServiceId
		End Get
		Set
			If ((Me._ReportServiceId = value)  _
						= false) Then
				' Changing is raised before the field is written and Changed after it. A listener
				' that reads the property in the first handler sees the old value, and in the
				' second sees the new value.
				Me.SendPropertyChanging
				Me._ReportServiceId = value
				Me.SendPropertyChanged("ReportServiceId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioId", DbType:="Int")>  _
	Public Property RelatorioId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioId
		End Get
		Set
			' Nullable Equals makes Nothing equal only to Nothing. Clearing a set RelatorioId to
			' Nothing raises both events, while assigning Nothing again raises none.
			If (Me._RelatorioId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RelatorioId = value
				Me.SendPropertyChanged("RelatorioId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubReportId", DbType:="Int")>  _
	Public Property SubReportId() As System.Nullable(Of Integer)
		Get
			Return Me._SubReportId
		End Get
		Set
			If (Me._SubReportId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SubReportId = value
				Me.SendPropertyChanged("SubReportId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TemplateId", DbType:="Int NOT NULL")>  _
	Public Property TemplateId() As Integer
		Get
			Return Me._TemplateId
		End Get
		Set
			If ((Me._TemplateId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TemplateId = value
				Me.SendPropertyChanged("TemplateId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TemplateName", DbType:="VarChar(100)")>  _
	Public Property TemplateName() As String
		Get
			Return Me._TemplateName
		End Get
		Set
			If (String.Equals(Me._TemplateName, value) = false) Then
				Me.SendPropertyChanging
				Me._TemplateName = value
				Me.SendPropertyChanged("TemplateName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' IsMainReport has three states: True, False, or Nothing when the Bit column is NULL. Callers
	''' that test it must handle Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsMainReport", DbType:="Bit")>  _
	Public Property IsMainReport() As System.Nullable(Of Boolean)
		Get
			Return Me._IsMainReport
		End Get
		Set
			If (Me._IsMainReport.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsMainReport = value
				Me.SendPropertyChanged("IsMainReport")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If (Me._ProjectObjectId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Version", DbType:="VarChar(100)")>  _
	Public Property Version() As String
		Get
			Return Me._Version
		End Get
		Set
			If (String.Equals(Me._Version, value) = false) Then
				Me.SendPropertyChanging
				Me._Version = value
				Me.SendPropertyChanged("Version")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GeneratedReportName", DbType:="VarChar(100)")>  _
	Public Property GeneratedReportName() As String
		Get
			Return Me._GeneratedReportName
		End Get
		Set
			If (String.Equals(Me._GeneratedReportName, value) = false) Then
				Me.SendPropertyChanging
				Me._GeneratedReportName = value
				Me.SendPropertyChanged("GeneratedReportName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ReportStatus is a single character stored in a VarChar(1) column, with Nothing standing for
	''' NULL. Char equality is exact, so changing "a" to "A" counts as a change and raises both
	''' events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportStatus", DbType:="VarChar(1)")>  _
	Public Property ReportStatus() As System.Nullable(Of Char)
		Get
			Return Me._ReportStatus
		End Get
		Set
			If (Me._ReportStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReportStatus = value
				Me.SendPropertyChanged("ReportStatus")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This text of up to 500 characters is stored independently, and nothing here keeps it
	''' consistent with ReportStatus.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportStatusDesc", DbType:="VarChar(500)")>  _
	Public Property ReportStatusDesc() As String
		Get
			Return Me._ReportStatusDesc
		End Get
		Set
			If (String.Equals(Me._ReportStatusDesc, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportStatusDesc = value
				Me.SendPropertyChanged("ReportStatusDesc")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportVerificacao", DbType:="VarChar(50)")>  _
	Public Property ReportVerificacao() As String
		Get
			Return Me._ReportVerificacao
		End Get
		Set
			If (String.Equals(Me._ReportVerificacao, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportVerificacao = value
				Me.SendPropertyChanged("ReportVerificacao")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubReportNeeded", DbType:="VarChar(100)")>  _
	Public Property SubReportNeeded() As String
		Get
			Return Me._SubReportNeeded
		End Get
		Set
			If (String.Equals(Me._SubReportNeeded, value) = false) Then
				Me.SendPropertyChanging
				Me._SubReportNeeded = value
				Me.SendPropertyChanged("SubReportNeeded")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike ReportName in CH_dvProjectRelatorio, this column is nullable, so Nothing is a valid
	''' stored value here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportName", DbType:="VarChar(50)")>  _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set
			If (String.Equals(Me._ReportName, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportName = value
				Me.SendPropertyChanged("ReportName")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' The test reads the delegate field Visual Basic keeps for PropertyChanging, so nothing is
	''' raised while no listener, such as a tracking DataContext, is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Each call builds fresh PropertyChangedEventArgs from the name the setter passes. In this
	''' class every setter passes its own property name exactly, so listeners can match on it.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
