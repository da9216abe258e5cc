Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_dvInspectionMails")>  _
Public Class PI_dvInspectionMail
	
	Private _AgendamentorId_DormeVelAgendamentor As Integer
	
	Private _LastSentDate As Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Column(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As Integer
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If ((Me._AgendamentorId_DormeVelAgendamentor = value)  _
						= false) Then
				Me._AgendamentorId_DormeVelAgendamentor = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_LastSentDate", DbType:="DateTime")>  _
	Public Property LastSentDate() As Nullable(Of Date)
		Get
			Return Me._LastSentDate
		End Get
		Set
			If (Me._LastSentDate.Equals(value) = false) Then
				Me._LastSentDate = value
			End If
		End Set
	End Property
End Class
