''' <summary>
''' Maps rows of dbo.PI_dvDashboardChartDetails for LINQ to SQL: a record count and a description
''' together with optional service, project and scheduling identifiers. No column is marked as a
''' primary key, and LINQ to SQL treats such entities as read-only, so instances serve as query
''' results. The class raises no change events, so each setter only stores a value that differs from
''' the current one.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_dvDashboardChartDetails")> _
Public Class PI_dvDashboardChartDetail
	
	''' <summary>
	''' Nullable, so a NULL count reads as Nothing and stays distinct from 0.
	''' </summary>
	Private _RecordCount As System.Nullable(Of Integer)
	
	Private _Description As String
	
	Private _ServiceTypeID_DormeVelMastServiceType As System.Nullable(Of Integer)
	
	Private _ProjectServiceId As System.Nullable(Of Integer)
	
	Private _ProjectObjectId As System.Nullable(Of Integer)
	
	Private _ServiceId As System.Nullable(Of Integer)
	
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RecordCount", DbType:="Int")>  _
	Public Property RecordCount() As System.Nullable(Of Integer)
		Get
			Return Me._RecordCount
		End Get
		Set
			' With no events to raise, the Equals guard only skips storing an equal value; Nothing
			' over Nothing is skipped, while 0 over Nothing is stored.
			If (Me._RecordCount.Equals(value) = false) Then
				Me._RecordCount = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' String.Equals compares ordinally and treats Nothing and "" as different values.
			If (String.Equals(Me._Description, value) = false) Then
				Me._Description = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' None of the identifier columns in this class declares an association, so no related object
	''' is loaded for them and no key check guards their setters.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeID_DormeVelMastServiceType", DbType:="Int")>  _
	Public Property ServiceTypeID_DormeVelMastServiceType() As System.Nullable(Of Integer)
		Get
			Return Me._ServiceTypeID_DormeVelMastServiceType
		End Get
		Set
			If (Me._ServiceTypeID_DormeVelMastServiceType.Equals(value) = false) Then
				Me._ServiceTypeID_DormeVelMastServiceType = value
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If (Me._ProjectObjectId.Equals(value) = false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceId", DbType:="Int")>  _
	Public Property ServiceId() As System.Nullable(Of Integer)
		Get
			Return Me._ServiceId
		End Get
		Set
			If (Me._ServiceId.Equals(value) = false) Then
				Me._ServiceId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				Me._AgendamentorId_DormeVelAgendamentor = value
			End If
		End Set
	End Property
End Class
