''' <summary>
''' Maps each row of dbo.CH_dvProjectRelatorio to an object for LINQ to SQL. Each column has a
''' private field and a public property whose ColumnAttribute names that field as Storage, so the
''' data context reads and writes the fields directly when it loads rows. Every setter compares the
''' incoming value with the stored one and assigns only when they differ. No setter raises a change
''' notification. Because the class implements neither INotifyPropertyChanging nor
''' INotifyPropertyChanged, a tracking DataContext must keep a copy of each loaded object's original
''' values to detect edits. No column is marked IsPrimaryKey, so LINQ to SQL can read these rows but
''' refuses to insert, update or delete them.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvProjectRelatorio")>  _
Public Class CH_dvProjectRelatorio
	
	Private _Level As String
	
	Private _ProjectRelatorioId As Integer
	
	Private _ProjectId As Integer
	
	Private _ProjectObjectId As System.Nullable(Of Integer)
	
	Private _ProjectServiceId As System.Nullable(Of Integer)
	
	Private _ReportName As String
	
	Private _IsLastSubmittingUser As System.Nullable(Of Boolean)
	
	Private _FuncionarioId As System.Nullable(Of Integer)
	
	Private _MainReportcarga As Decimal
	
	Private _TemplateId As Integer
	
	Private _GeneratedReportPath As String
	
	Private _DeadlineDate As Date
	
	Private _ReportStatusId As Integer
	
	Private _IsLocked As Boolean
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _RelatorioTemplate As String
	
	Private _ActualdeleveryDate As System.Nullable(Of Date)
	
	Private _DeleveryDatetoCustomer As System.Nullable(Of Date)
	
	Private _ApprovedDate As System.Nullable(Of Date)
	
	Private _ReportServiceIds As String
	
	Private _RelatorioTemplateVersionId As System.Nullable(Of Integer)
	
	''' <summary>
	''' LINQ to SQL builds objects through this parameterless constructor. Until a row is loaded or
	''' values are set, numbers are 0, Booleans are False, Dates are Date.MinValue, and strings and
	''' nullable fields are Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' The bracketed Name makes the generated SQL quote Level as an identifier. The setter does not
	''' enforce the VarChar(1000) length.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="[Level]", Storage:="_Level", DbType:="VarChar(1000)")>  _
	Public Property Level() As String
		Get
			Return Me._Level
		End Get
		Set
			' The shared String.Equals handles Nothing on either side without throwing. It treats
			' Nothing and an empty string as different, so replacing Nothing with "" stores the
			' empty string.
			If (String.Equals(Me._Level, value) = false) Then
				Me._Level = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' IsDbGenerated tells LINQ to SQL that the server supplies this IDENTITY value, and
	''' AutoSync.Always makes it re-read the value whenever the row is synchronized.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectRelatorioId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property ProjectRelatorioId() As Integer
		Get
			Return Me._ProjectRelatorioId
		End Get
		Set
			If ((Me._ProjectRelatorioId = value)  _
						= false) Then
				Me._ProjectRelatorioId = value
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
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			' Nullable Equals treats two Nothing values as equal and Nothing as different from any
			' number. Changing Nothing to 0 stores 0, and a second assignment of 0 does nothing.
			If (Me._ProjectObjectId.Equals(value) = false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int")>  _
	Public Property ProjectServiceId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If (Me._ProjectServiceId.Equals(value) = false) Then
				Me._ProjectServiceId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull:=false declares the column non-nullable, but the setter checks neither Nothing nor
	''' the 50-character limit.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set
			If (String.Equals(Me._ReportName, value) = false) Then
				Me._ReportName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsLastSubmittingUser", DbType:="Bit")>  _
	Public Property IsLastSubmittingUser() As System.Nullable(Of Boolean)
		Get
			Return Me._IsLastSubmittingUser
		End Get
		Set
			If (Me._IsLastSubmittingUser.Equals(value) = false) Then
				Me._IsLastSubmittingUser = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FuncionarioId", DbType:="Int")>  _
	Public Property FuncionarioId() As System.Nullable(Of Integer)
		Get
			Return Me._FuncionarioId
		End Get
		Set
			If (Me._FuncionarioId.Equals(value) = false) Then
				Me._FuncionarioId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(6,0) holds whole numbers of at most six digits, such as 123456. The Decimal property
	''' accepts fractions and larger values without checking.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MainReportcarga", DbType:="Decimal(6,0) NOT NULL")>  _
	Public Property MainReportcarga() As Decimal
		Get
			Return Me._MainReportcarga
		End Get
		Set
			' Decimal equality ignores scale. With 1.0 stored, assigning 1.00 compares equal, so
			' the field keeps 1.0 with its original scale.
			If ((Me._MainReportcarga = value)  _
						= false) Then
				Me._MainReportcarga = value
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
				Me._TemplateId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GeneratedReportPath", DbType:="VarChar(200)")>  _
	Public Property GeneratedReportPath() As String
		Get
			Return Me._GeneratedReportPath
		End Get
		Set
			If (String.Equals(Me._GeneratedReportPath, value) = false) Then
				Me._GeneratedReportPath = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' DeadlineDate is not nullable, so an unset instance holds Date.MinValue, which lies below the
	''' range SQL Server DateTime accepts. A real deadline must be assigned before the value reaches
	''' the database.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeadlineDate", DbType:="DateTime NOT NULL")>  _
	Public Property DeadlineDate() As Date
		Get
			Return Me._DeadlineDate
		End Get
		Set
			' Date equality compares ticks only. Two values with equal ticks but a different Kind
			' count as equal, and the stored Kind is kept.
			If ((Me._DeadlineDate = value)  _
						= false) Then
				Me._DeadlineDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportStatusId", DbType:="Int NOT NULL")>  _
	Public Property ReportStatusId() As Integer
		Get
			Return Me._ReportStatusId
		End Get
		Set
			If ((Me._ReportStatusId = value)  _
						= false) Then
				Me._ReportStatusId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bit NOT NULL maps to a plain Boolean, so an unset instance reads False.
	''' IsLastSubmittingUser, by contrast, can be Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsLocked", DbType:="Bit NOT NULL")>  _
	Public Property IsLocked() As Boolean
		Get
			Return Me._IsLocked
		End Get
		Set
			If ((Me._IsLocked = value)  _
						= false) Then
				Me._IsLocked = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me._CreatorUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me._CreationDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me._ModifierUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me._ModifiedDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column is also declared non-nullable, and the setter leaves its 500-character limit
	''' unchecked.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplate", DbType:="VarChar(500) NOT NULL", CanBeNull:=false)>  _
	Public Property RelatorioTemplate() As String
		Get
			Return Me._RelatorioTemplate
		End Get
		Set
			If (String.Equals(Me._RelatorioTemplate, value) = false) Then
				Me._RelatorioTemplate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActualdeleveryDate", DbType:="DateTime")>  _
	Public Property ActualdeleveryDate() As System.Nullable(Of Date)
		Get
			Return Me._ActualdeleveryDate
		End Get
		Set
			If (Me._ActualdeleveryDate.Equals(value) = false) Then
				Me._ActualdeleveryDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeleveryDatetoCustomer", DbType:="DateTime")>  _
	Public Property DeleveryDatetoCustomer() As System.Nullable(Of Date)
		Get
			Return Me._DeleveryDatetoCustomer
		End Get
		Set
			If (Me._DeleveryDatetoCustomer.Equals(value) = false) Then
				Me._DeleveryDatetoCustomer = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApprovedDate", DbType:="DateTime")>  _
	Public Property ApprovedDate() As System.Nullable(Of Date)
		Get
			Return Me._ApprovedDate
		End Get
		Set
			If (Me._ApprovedDate.Equals(value) = false) Then
				Me._ApprovedDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The value is kept as plain text up to 100 characters, and this class neither parses nor
	''' validates its content.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportServiceIds", DbType:="VarChar(100)")>  _
	Public Property ReportServiceIds() As String
		Get
			Return Me._ReportServiceIds
		End Get
		Set
			If (String.Equals(Me._ReportServiceIds, value) = false) Then
				Me._ReportServiceIds = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateVersionId", DbType:="Int")>  _
	Public Property RelatorioTemplateVersionId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateVersionId
		End Get
		Set
			If (Me._RelatorioTemplateVersionId.Equals(value) = false) Then
				Me._RelatorioTemplateVersionId = value
			End If
		End Set
	End Property
	
End Class
