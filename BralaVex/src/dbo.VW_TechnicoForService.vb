' Maps dbo.VW_TechnicoForServices rows, each pairing an EmployeeName of up to 50 characters with a
' required integer ProjectObjectId. No column is a primary key and no change events are raised, so
' LINQ to SQL only reads these objects; the setters merely skip writes of equal values.
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.VW_TechnicoForServices")> _
Public Class VW_TechnicoForService

	Private _EmployeeName As String

	Private _ProjectObjectId As Integer

	Public Sub New()
		MyBase.New()
	End Sub

	<Column(Storage:="_EmployeeName", DbType:="VarChar(50)")> _
	Public Property EmployeeName() As String
		Get
			Return Me._EmployeeName
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._EmployeeName, value) = False) _
				) Then
				Me._EmployeeName = value
			End If
		End Set
	End Property

	<Column(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")> _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set(ByVal value As Integer)
			If ((Me._ProjectObjectId = value) <> True) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
End Class
