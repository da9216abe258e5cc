''' <summary>
''' Maps dbo.PI_vwDashboardTempResult rows for LINQ to SQL. Each row carries an id with an optional
''' parentid, a description, answer and execution counts, a colour type, a host name and question
''' text. There is no primary key and there are no change events, so setters only store a value that
''' differs and instances act as query results. Serial is generated by the database and is refreshed
''' after every write through AutoSync.Always.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_vwDashboardTempResult")> _
Public Class PI_vwDashboardTempResult
	
	Private _Serial As Long
	
	Private _ColorType As System.Nullable(Of Integer)
	
	Private _id As Long
	
	Private _description As String
	
	Private _parentid As System.Nullable(Of Long)
	
	Private _AnsCnt As System.Nullable(Of Integer)
	
	Private _ExeCount As System.Nullable(Of Integer)
	
	Private _Hostname As String
	
	Private _QuestionDes As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' Database-generated identity that is not a primary key; a new instance holds 0 until a value
	''' is read back from the database.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Serial", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="BigInt NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property Serial() As Long
		Get
			Return Me._Serial
		End Get
		Set
			If ((Me._Serial = value)  _
						= false) Then
				Me._Serial = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ColorType", DbType:="Int")>  _
	Public Property ColorType() As System.Nullable(Of Integer)
		Get
			Return Me._ColorType
		End Get
		Set
			If (Me._ColorType.Equals(value) = false) Then
				Me._ColorType = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' NOT NULL, so unlike parentid it can never be Nothing; it defaults to 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", DbType:="BigInt NOT NULL")>  _
	Public Property id() As Long
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me._id = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_description", DbType:="VarChar(500)")>  _
	Public Property description() As String
		Get
			Return Me._description
		End Get
		Set
			If (String.Equals(Me._description, value) = false) Then
				Me._description = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nothing when the column is NULL; no association links it to id, so nothing here checks that
	''' it matches an existing row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_parentid", DbType:="BigInt")>  _
	Public Property parentid() As System.Nullable(Of Long)
		Get
			Return Me._parentid
		End Get
		Set
			If (Me._parentid.Equals(value) = false) Then
				Me._parentid = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AnsCnt", DbType:="Int")>  _
	Public Property AnsCnt() As System.Nullable(Of Integer)
		Get
			Return Me._AnsCnt
		End Get
		Set
			' Both counts are nullable, so Nothing, meaning NULL in the column, stays distinct
			' from a count of 0.
			If (Me._AnsCnt.Equals(value) = false) Then
				Me._AnsCnt = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ExeCount", DbType:="Int")>  _
	Public Property ExeCount() As System.Nullable(Of Integer)
		Get
			Return Me._ExeCount
		End Get
		Set
			If (Me._ExeCount.Equals(value) = false) Then
				Me._ExeCount = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Hostname and QuestionDes are NVarChar, holding Unicode text, while description is
	''' VarChar(500); the setters do not check lengths, so only the column limits apply.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Hostname", DbType:="NVarChar(50)")>  _
	Public Property Hostname() As String
		Get
			Return Me._Hostname
		End Get
		Set
			If (String.Equals(Me._Hostname, value) = false) Then
				Me._Hostname = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_QuestionDes", DbType:="NVarChar(200)")>  _
	Public Property QuestionDes() As String
		Get
			Return Me._QuestionDes
		End Get
		Set
			If (String.Equals(Me._QuestionDes, value) = false) Then
				Me._QuestionDes = value
			End If
		End Set
	End Property
End Class
