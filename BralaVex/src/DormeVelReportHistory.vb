' Maps rows of dbo.DormeVelReportHistory to objects for LINQ to SQL. Each property is backed by
' the private field named in its Column attribute. A setter acts only when the new value differs
' from the stored one: it raises PropertyChanging before writing the field and PropertyChanged
' after it. That order lets a listener such as the LINQ to SQL change tracker record the old state
' first.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelReportHistory")> _
Public Class DormeVelReportHistory
	Implements INotifyPropertyChanging, INotifyPropertyChanged

	''' <summary>
	''' One shared instance with an empty property name serves every PropertyChanging call, so
	''' listeners learn that the object is about to change but not which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ReportHistoryId As Integer

	Private _ReportName As String

	Private _ReportDescription As String

	Private _ReportDateTime As System.Nullable(Of Date)

	Private _ReportType As String

	Private _ProjectRelatorioId As System.Nullable(Of Integer)

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' The database assigns this identity value, and AutoSync.OnInsert has LINQ to SQL copy it back
	''' into the field after an insert is submitted; until then a new object reads 0.
	''' </summary>
	<Column(Storage:="_ReportHistoryId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
	Public Property ReportHistoryId() As Integer
		Get
			Return Me._ReportHistoryId
		End Get
		Set(ByVal value As Integer)
			If ((Me._ReportHistoryId = value) <> True) Then
				Me.SendPropertyChanging()
				Me._ReportHistoryId = value
				Me.SendPropertyChanged("ReportHistoryId")
			End If
		End Set
	End Property

	<Column(Storage:="_ReportName", DbType:="VarChar(200)")> _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set(ByVal value As String)
			' The shared String.Equals compares text by ordinal and treats two Nothing values as
			' equal, so writing "Q1" over "Q1", or Nothing over Nothing, raises no events.
			If ((String.Equals(Me._ReportName, value) = False) _
				) Then
				Me.SendPropertyChanging()
				Me._ReportName = value
				Me.SendPropertyChanged("ReportName")
			End If
		End Set
	End Property

	<Column(Storage:="_ReportDescription", DbType:="VarChar(500)")> _
	Public Property ReportDescription() As String
		Get
			Return Me._ReportDescription
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._ReportDescription, value) = False) _
				) Then
				Me.SendPropertyChanging()
				Me._ReportDescription = value
				Me.SendPropertyChanged("ReportDescription")
			End If
		End Set
	End Property

	<Column(Storage:="_ReportDateTime", DbType:="DateTime")> _
	Public Property ReportDateTime() As System.Nullable(Of Date)
		Get
			Return Me._ReportDateTime
		End Get
		Set(ByVal value As System.Nullable(Of Date))
			' Nullable Equals treats two empty values as equal, so Nothing over Nothing is a
			' no-op, while Nothing over a stored date counts as a change.
			If (Me._ReportDateTime.Equals(value) <> True) Then
				Me.SendPropertyChanging()
				Me._ReportDateTime = value
				Me.SendPropertyChanged("ReportDateTime")
			End If
		End Set
	End Property

	<Column(Storage:="_ReportType", DbType:="VarChar(100)")> _
	Public Property ReportType() As String
		Get
			Return Me._ReportType
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._ReportType, value) = False) _
				) Then
				Me.SendPropertyChanging()
				Me._ReportType = value
				Me.SendPropertyChanged("ReportType")
			End If
		End Set
	End Property

	<Column(Storage:="_ProjectRelatorioId", DbType:="Int")> _
	Public Property ProjectRelatorioId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectRelatorioId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._ProjectRelatorioId.Equals(value) <> True) Then
				Me.SendPropertyChanging()
				Me._ProjectRelatorioId = value
				Me.SendPropertyChanged("ProjectRelatorioId")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler _
		Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler _
		Implements INotifyPropertyChanged.PropertyChanged

	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' The Nothing check means event arguments are only allocated when a listener is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub

End Class
