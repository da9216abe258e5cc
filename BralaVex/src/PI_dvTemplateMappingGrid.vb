' Maps rows of dbo.PI_dvTemplateMappingGrids, pairing a column name with a one-byte type code. The
' class has no primary key member and raises no change events, so LINQ to SQL uses it only to read
' rows.
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_dvTemplateMappingGrids")>
Public Class PI_dvTemplateMappingGrid

    Private _ColumnName As String

    ''' <summary>
    ''' Byte matches TinyInt, so values range from 0 to 255. The class gives the individual numbers
    ''' no meaning.
    ''' </summary>
    Private _ColumnType As Byte

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_ColumnName", DbType:="NVarChar(128)")>
    Public Property ColumnName() As String
        Get
            Return Me._ColumnName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ColumnName, value) = False) Then
                Me._ColumnName = value
            End If
        End Set
    End Property

    <Column(Storage:="_ColumnType", DbType:="TinyInt NOT NULL")>
    Public Property ColumnType() As Byte
        Get
            Return Me._ColumnType
        End Get
        Set(ByVal value As Byte)
            If ((Me._ColumnType <> value)) Then
                Me._ColumnType = value
            End If
        End Set
    End Property

End Class
