' Maps rows of dbo.PI_dvProjectServiceTypePI to objects for LINQ to SQL reads, with one property
' per column, and LINQ to SQL fills the private Storage fields directly when it loads a row. No
' column is marked IsPrimaryKey and no change events are raised, so a DataContext cannot submit
' changes to these objects, and each setter only skips storing a value that has not changed.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Data.System.Linq

<Table(Name:="dbo.PI_dvProjectServiceTypePI")> _
Public Class PI_dvProjectServiceTypePI
    Private _ServiceTypeId As Integer

    Private _ServiceType As String

    Private _Carga As Decimal

    Private _ServiceLevel As System.Nullable(Of Char)

    Private _PIServiceTypeId As Integer

    Public Sub New()
    End Sub

    <Column(Storage:="_ServiceTypeId", DbType:="Int NOT NULL")> _
    Public Property ServiceTypeId() As Integer
        Get
            Return Me._ServiceTypeId
        End Get
        Set(value As Integer)
            If (Me._ServiceTypeId <> value) Then
                Me._ServiceTypeId = value
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceType", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property ServiceType() As String
        Get
            Return Me._ServiceType
        End Get
        Set(value As String)
            If (String.Equals(Me._ServiceType, value) = False) Then
                Me._ServiceType = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(6,0) holds whole numbers of up to six digits.
    ''' </summary>
    <Column(Storage:="_Carga", DbType:="Decimal(6,0) NOT NULL")> _
    Public Property Carga() As Decimal
        Get
            Return Me._Carga
        End Get
        Set(value As Decimal)
            If (Me._Carga <> value) Then
                Me._Carga = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Char(1) column that allows NULL maps to a nullable Char, so a NULL loads as Nothing and
    ''' anything else loads as its single character; Equals treats two Nothing values as equal.
    ''' </summary>
    <Column(Storage:="_ServiceLevel", DbType:="Char(1)")> _
    Public Property ServiceLevel() As System.Nullable(Of Char)
        Get
            Return Me._ServiceLevel
        End Get
        Set(value As System.Nullable(Of Char))
            If (Me._ServiceLevel.Equals(value) = False) Then
                Me._ServiceLevel = value
            End If
        End Set
    End Property

    <Column(Storage:="_PIServiceTypeId", DbType:="Int NOT NULL")> _
    Public Property PIServiceTypeId() As Integer
        Get
            Return Me._PIServiceTypeId
        End Get
        Set(value As Integer)
            If (Me._PIServiceTypeId <> value) Then
                Me._PIServiceTypeId = value
            End If
        End Set
    End Property
End Class
