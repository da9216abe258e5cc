' Maps dbo.CH_dvTemplateMappingGrid rows, each a nullable column name and a TinyInt ColumnType
' held as a Byte (0 to 255). Having no primary key and no change events, LINQ to SQL can read
' these rows but cannot insert, update or delete them.
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.CH_dvTemplateMappingGrid")> _
Public Class CH_dvTemplateMappingGrid

	Private _ColumnName As String

	Private _ColumnType As Byte

	Public Sub New()
		MyBase.New()
	End Sub

	<Column(Storage:="_ColumnName", DbType:="NVarChar(128)")> _
	Public Property ColumnName() As String
		Get
			Return Me._ColumnName
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._ColumnName, value) = False) _
				) Then
				Me._ColumnName = value
			End If
		End Set
	End Property

	<Column(Storage:="_ColumnType", DbType:="TinyInt NOT NULL")> _
	Public Property ColumnType() As Byte
		Get
			Return Me._ColumnType
		End Get
		Set(ByVal value As Byte)
			If ((Me._ColumnType = value) <> True) Then
				Me._ColumnType = value
			End If
		End Set
	End Property
End Class
