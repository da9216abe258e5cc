' Maps each row of the dbo.CH_dvProjectRelatorioForGrid table or view to one object for LINQ to
' SQL queries, with one property per column. When rows are read, LINQ to SQL writes the private
' fields named in each Storage setting directly, so the setters run only when other code assigns a
' property. No column is marked IsPrimaryKey and the class raises no change events, so a
' DataContext does not track edits to these objects and cannot insert, update or delete them
' through SubmitChanges. Each setter compares before it stores, and here that only skips writing a
' value that has not changed.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Data.System.Linq

''' <summary>
''' The Name value is the database object that queries against this type are translated into SQL
''' for.
''' </summary>
<Table(Name:="dbo.CH_dvProjectRelatorioForGrid")> _
Public Class CH_dvProjectRelatorioForGrid
    ''' <summary>
    ''' The column is Int NOT NULL, so a plain Integer is enough; it holds 0 until a row or a caller
    ''' sets it.
    ''' </summary>
    Private _ProjectId As Integer

    Private _ReportName As String

    Private _ProjectRelatorioId As Integer

    ''' <summary>
    ''' Nullable because the Int column allows NULL, so a NULL in the row loads as Nothing rather
    ''' than 0.
    ''' </summary>
    Private _FuncionarioId As System.Nullable(Of Integer)

    Private _TemplateId As Integer

    Private _ReportStatusId As Integer

    Private _IsLocked As Boolean

    ''' <summary>
    ''' Backs a Decimal(6,0) column, which holds whole numbers of at most six digits with no
    ''' fractional part.
    ''' </summary>
    Private _MainReportcarga As Decimal

    ''' <summary>
    ''' Non-nullable because the column is NOT NULL; an object that was never loaded or assigned
    ''' holds DateTime.MinValue here.
    ''' </summary>
    Private _DeadlineDate As System.DateTime

    Private _RelatorioTemplate As String

    Private _StatusDescription As String

    Private _EmployeeName As String

    ''' <summary>
    ''' CreatorUserId through EndDate all map columns that allow NULL, so each loads as Nothing when
    ''' the row holds NULL.
    ''' </summary>
    Private _CreatorUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of System.DateTime)

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of System.DateTime)

    Private _ProjectObjectId As System.Nullable(Of Integer)

    Private _ActualdeleveryDate As System.Nullable(Of System.DateTime)

    Private _EndDate As System.Nullable(Of System.DateTime)

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor so it can create an object for each row
    ''' before it fills the fields.
    ''' </summary>
    Public Sub New()
    End Sub

    <Column(Storage:="_ProjectId", DbType:="Int NOT NULL")> _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set(value As Integer)
            ' Stores only when the value differs; a change raises no event and nothing else reacts
            ' to it.
            If (Me._ProjectId <> value) Then
                Me._ProjectId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull:=False tells LINQ to SQL the column is non-nullable, but the String property type
    ''' still accepts Nothing from callers.
    ''' </summary>
    <Column(Storage:="_ReportName", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property ReportName() As String
        Get
            Return Me._ReportName
        End Get
        Set(value As String)
            ' The two-argument String.Equals accepts Nothing on either side and compares
            ' ordinally, so "abc" to "ABC" counts as a change while Nothing to Nothing does not.
            If (String.Equals(Me._ReportName, value) = False) Then
                Me._ReportName = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectRelatorioId", DbType:="Int NOT NULL")> _
    Public Property ProjectRelatorioId() As Integer
        Get
            Return Me._ProjectRelatorioId
        End Get
        Set(value As Integer)
            If (Me._ProjectRelatorioId <> value) Then
                Me._ProjectRelatorioId = value
            End If
        End Set
    End Property

    <Column(Storage:="_FuncionarioId", DbType:="Int")> _
    Public Property FuncionarioId() As System.Nullable(Of Integer)
        Get
            Return Me._FuncionarioId
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and otherwise compares contents:
            ' Nothing to Nothing or 5 to 5 stores nothing, while Nothing to 0 stores 0.
            If (Me._FuncionarioId.Equals(value) = False) Then
                Me._FuncionarioId = value
            End If
        End Set
    End Property

    <Column(Storage:="_TemplateId", DbType:="Int NOT NULL")> _
    Public Property TemplateId() As Integer
        Get
            Return Me._TemplateId
        End Get
        Set(value As Integer)
            If (Me._TemplateId <> value) Then
                Me._TemplateId = value
            End If
        End Set
    End Property

    <Column(Storage:="_ReportStatusId", DbType:="Int NOT NULL")> _
    Public Property ReportStatusId() As Integer
        Get
            Return Me._ReportStatusId
        End Get
        Set(value As Integer)
            If (Me._ReportStatusId <> value) Then
                Me._ReportStatusId = value
            End If
        End Set
    End Property

    <Column(Storage:="_IsLocked", DbType:="Bit NOT NULL")> _
    Public Property IsLocked() As Boolean
        Get
            Return Me._IsLocked
        End Get
        Set(value As Boolean)
            If (Me._IsLocked <> value) Then
                Me._IsLocked = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Decimal type can carry fractions and larger magnitudes than the Decimal(6,0) column it
    ''' maps.
    ''' </summary>
    <Column(Storage:="_MainReportcarga", DbType:="Decimal(6,0) NOT NULL")> _
    Public Property MainReportcarga() As Decimal
        Get
            Return Me._MainReportcarga
        End Get
        Set(value As Decimal)
            If (Me._MainReportcarga <> value) Then
                Me._MainReportcarga = value
            End If
        End Set
    End Property

    <Column(Storage:="_DeadlineDate", DbType:="DateTime NOT NULL")> _
    Public Property DeadlineDate() As System.DateTime
        Get
            Return Me._DeadlineDate
        End Get
        Set(value As System.DateTime)
            If (Me._DeadlineDate <> value) Then
                Me._DeadlineDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_RelatorioTemplate", DbType:="VarChar(500) NOT NULL", CanBeNull:=False)> _
    Public Property RelatorioTemplate() As String
        Get
            Return Me._RelatorioTemplate
        End Get
        Set(value As String)
            If (String.Equals(Me._RelatorioTemplate, value) = False) Then
                Me._RelatorioTemplate = value
            End If
        End Set
    End Property

    <Column(Storage:="_StatusDescription", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property StatusDescription() As String
        Get
            Return Me._StatusDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._StatusDescription, value) = False) Then
                Me._StatusDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other text columns this one allows NULL, so a loaded row can leave EmployeeName
    ''' as Nothing.
    ''' </summary>
    <Column(Storage:="_EmployeeName", DbType:="VarChar(50)")> _
    Public Property EmployeeName() As String
        Get
            Return Me._EmployeeName
        End Get
        Set(value As String)
            If (String.Equals(Me._EmployeeName, value) = False) Then
                Me._EmployeeName = value
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._CreatorUserId.Equals(value) = False) Then
                Me._CreatorUserId = value
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As System.Nullable(Of System.DateTime)
        Get
            Return Me._CreationDate
        End Get
        Set(value As System.Nullable(Of System.DateTime))
            If (Me._CreationDate.Equals(value) = False) Then
                Me._CreationDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_ModifierUserId", DbType:="Int")> _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me._ModifierUserId = value
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of System.DateTime)
        Get
            Return Me._ModifiedDate
        End Get
        Set(value As System.Nullable(Of System.DateTime))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me._ModifiedDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectObjectId", DbType:="Int")> _
    Public Property ProjectObjectId() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectObjectId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ProjectObjectId.Equals(value) = False) Then
                Me._ProjectObjectId = value
            End If
        End Set
    End Property

    <Column(Storage:="_ActualdeleveryDate", DbType:="DateTime")> _
    Public Property ActualdeleveryDate() As System.Nullable(Of System.DateTime)
        Get
            Return Me._ActualdeleveryDate
        End Get
        Set(value As System.Nullable(Of System.DateTime))
            If (Me._ActualdeleveryDate.Equals(value) = False) Then
                Me._ActualdeleveryDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_EndDate", DbType:="DateTime")> _
    Public Property EndDate() As System.Nullable(Of System.DateTime)
        Get
            Return Me._EndDate
        End Get
        Set(value As System.Nullable(Of System.DateTime))
            If (Me._EndDate.Equals(value) = False) Then
                Me._EndDate = value
            End If
        End Set
    End Property
End Class
