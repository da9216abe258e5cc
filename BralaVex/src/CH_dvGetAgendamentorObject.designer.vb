Option Strict Off
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvGetAgendamentorObject")>  _
Public Class CH_dvGetAgendamentorObject
	
	Private _ProjectObjectId As Integer
	
	Private _ScheduleDate As System.Nullable(Of Date)
	
	Private _ProjectId As System.Nullable(Of Integer)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If ((Me._ProjectObjectId = value)  _
						= false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDate", DbType:="DateTime")>  _
	Public Property ScheduleDate() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleDate
		End Get
		Set
			If (Me._ScheduleDate.Equals(value) = false) Then
				Me._ScheduleDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int")>  _
	Public Property ProjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId
		End Get
		Set
			If (Me._ProjectId.Equals(value) = false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
End Class
