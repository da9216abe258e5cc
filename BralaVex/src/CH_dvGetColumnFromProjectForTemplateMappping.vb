' Maps rows of dbo.CH_dvGetColumnFromProjectForTemplateMappping to objects through LINQ to SQL
' attributes. Each property is one column, and each is backed by the private field named in its
' Column attribute's Storage. The class only holds values: it raises no change events, has no
' hooks, and marks no column as primary key. Without a primary key, a DataContext will read rows
' into it but refuses to insert, update or delete them. Every setter compares the incoming value
' with the stored one and writes only when they differ, and none checks length or nullness against
' the declared DbType.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.CH_dvGetColumnFromProjectForTemplateMappping")>  _
Partial Public Class CH_dvGetColumnFromProjectForTemplateMappping
    
    ''' <summary>
    ''' Integer key columns are Int NOT NULL and cannot be empty, so a new instance holds 0 here
    ''' until a row is read or a value is assigned.
    ''' </summary>
    Private _ProjectId As Integer
    
    ''' <summary>
    ''' Like ProjectId, this starts at 0 on a new instance and is never Nothing.
    ''' </summary>
    Private _ProjectObjectId As Integer
    
    ''' <summary>
    ''' Declared VarChar(50) NOT NULL with CanBeNull false, but the setter accepts Nothing and text
    ''' of any length; the limits describe the column only.
    ''' </summary>
    Private _ReportName As String
    
    Private _ProjectName As String
    
    ''' <summary>
    ''' Limited to 15 characters and NOT NULL in the mapping, the shortest of the required text
    ''' columns.
    ''' </summary>
    Private _ProjectShortName As String
    
    Private _ClientName As String
    
    Private _GestorCommertial As String
    
    ''' <summary>
    ''' StartDate, EndDate and ReportDate arrive as text (VarChar(20)), not as Date, so callers get
    ''' whatever format the query produced and must parse it themselves; no conversion happens in
    ''' this class.
    ''' </summary>
    Private _StartDate As String
    
    Private _EndDate As String
    
    Private _ReportDate As String
    
    ''' <summary>
    ''' Bit NOT NULL columns map to Boolean and start False on a new instance.
    ''' </summary>
    Private _IsTaxadeUrgencia As Boolean
    
    Private _IsTraducao As Boolean
    
    ''' <summary>
    ''' Free text of up to 8000 characters; ProjectObservations allows 4000, and TecnicoInformation,
    ''' Elabraco and Verifico also allow 8000.
    ''' </summary>
    Private _ClientInformation As String
    
    Private _Mobile As String
    
    Private _ProjectObservations As String
    
    Private _TecnicoInformation As String
    
    ''' <summary>
    ''' The address columns that follow are all nullable text, so any of them may come back as
    ''' Nothing for a row.
    ''' </summary>
    Private _Address As String
    
    Private _Localidade As String
    
    ''' <summary>
    ''' Coordinates are held as text, not numbers, so no numeric range or format is checked here.
    ''' </summary>
    Private _Lattitude As String
    
    Private _Longitude As String
    
    Private _Conselho As String
    
    Private _Distrito As String
    
    Private _CodigoPostal As String
    
    ''' <summary>
    ''' Another Bit NOT NULL flag, so it is never Nothing and defaults to False.
    ''' </summary>
    Private _IsRelatorioProjectLevel As Boolean
    
    Private _Idade As String
    
    Private _Area As String
    
    Private _Typologia As String
    
    ''' <summary>
    ''' Typologia and Natureza are the longest required columns: VarChar(150) NOT NULL.
    ''' </summary>
    Private _Natureza As String
    
    Private _Elabraco As String
    
    Private _Verifico As String
    
    Private _Age As String
    
    ''' <summary>
    ''' The only nullable value-type column. Nothing stands for SQL NULL, unlike the Integer keys
    ''' above, which always hold a number.
    ''' </summary>
    Private _ProjectRelatorioId As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' Parameterless constructor, which LINQ to SQL needs to build an instance for each row read.
    ''' It sets nothing, so every field keeps its type default (0, False or Nothing) until assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    <Column(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set
            ' Integer comparison: assigning the value already held changes nothing, and any other
            ' number is stored.
            If ((Me._ProjectId = value)  _
                        = false) Then
                Me._ProjectId = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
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
    
    <Column(Storage:="_ReportName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ReportName() As String
        Get
            Return Me._ReportName
        End Get
        Set
            ' String.Equals with two String arguments is ordinal and case-sensitive and treats two
            ' Nothing values as equal. For example, "Report" replacing "report" is stored, while
            ' Nothing replacing Nothing is skipped.
            If ((String.Equals(Me._ReportName, value) = false) _
                        AndAlso (String.Equals(Me._ReportName, value) = false)) Then
                Me._ReportName = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectName", DbType:="VarChar(50)")>  _
    Public Property ProjectName() As String
        Get
            Return Me._ProjectName
        End Get
        Set
            If ((String.Equals(Me._ProjectName, value) = false) _
                        AndAlso (String.Equals(Me._ProjectName, value) = false)) Then
                Me._ProjectName = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectShortName", DbType:="VarChar(15) NOT NULL", CanBeNull:=false)>  _
    Public Property ProjectShortName() As String
        Get
            Return Me._ProjectShortName
        End Get
        Set
            If ((String.Equals(Me._ProjectShortName, value) = false) _
                        AndAlso (String.Equals(Me._ProjectShortName, value) = false)) Then
                Me._ProjectShortName = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ClientName", DbType:="VarChar(50)")>  _
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get
        Set
            If ((String.Equals(Me._ClientName, value) = false) _
                        AndAlso (String.Equals(Me._ClientName, value) = false)) Then
                Me._ClientName = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_GestorCommertial", DbType:="VarChar(50)")>  _
    Public Property GestorCommertial() As String
        Get
            Return Me._GestorCommertial
        End Get
        Set
            If ((String.Equals(Me._GestorCommertial, value) = false) _
                        AndAlso (String.Equals(Me._GestorCommertial, value) = false)) Then
                Me._GestorCommertial = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Required in the mapping, yet the setter stores Nothing or an empty string just the same; the
    ''' value passes through unchanged.
    ''' </summary>
    <Column(Storage:="_StartDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property StartDate() As String
        Get
            Return Me._StartDate
        End Get
        Set
            If ((String.Equals(Me._StartDate, value) = false) _
                        AndAlso (String.Equals(Me._StartDate, value) = false)) Then
                Me._StartDate = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_EndDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property EndDate() As String
        Get
            Return Me._EndDate
        End Get
        Set
            If ((String.Equals(Me._EndDate, value) = false) _
                        AndAlso (String.Equals(Me._EndDate, value) = false)) Then
                Me._EndDate = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ReportDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property ReportDate() As String
        Get
            Return Me._ReportDate
        End Get
        Set
            If ((String.Equals(Me._ReportDate, value) = false) _
                        AndAlso (String.Equals(Me._ReportDate, value) = false)) Then
                Me._ReportDate = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsTaxadeUrgencia", DbType:="Bit NOT NULL")>  _
    Public Property IsTaxadeUrgencia() As Boolean
        Get
            Return Me._IsTaxadeUrgencia
        End Get
        Set
            ' Boolean comparison: the field is written only when the flag flips, for example from
            ' False to True.
            If ((Me._IsTaxadeUrgencia = value)  _
                        = false) Then
                Me._IsTaxadeUrgencia = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsTraducao", DbType:="Bit NOT NULL")>  _
    Public Property IsTraducao() As Boolean
        Get
            Return Me._IsTraducao
        End Get
        Set
            If ((Me._IsTraducao = value)  _
                        = false) Then
                Me._IsTraducao = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ClientInformation", DbType:="VarChar(8000)")>  _
    Public Property ClientInformation() As String
        Get
            Return Me._ClientInformation
        End Get
        Set
            ' Same ordinal comparison as the other text setters; a value that differs only in case
            ' or trailing spaces still counts as a change.
            If ((String.Equals(Me._ClientInformation, value) = false) _
                        AndAlso (String.Equals(Me._ClientInformation, value) = false)) Then
                Me._ClientInformation = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Mobile", DbType:="VarChar(20)")>  _
    Public Property Mobile() As String
        Get
            Return Me._Mobile
        End Get
        Set
            If ((String.Equals(Me._Mobile, value) = false) _
                        AndAlso (String.Equals(Me._Mobile, value) = false)) Then
                Me._Mobile = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectObservations", DbType:="VarChar(4000)")>  _
    Public Property ProjectObservations() As String
        Get
            Return Me._ProjectObservations
        End Get
        Set
            If ((String.Equals(Me._ProjectObservations, value) = false) _
                        AndAlso (String.Equals(Me._ProjectObservations, value) = false)) Then
                Me._ProjectObservations = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_TecnicoInformation", DbType:="VarChar(8000)")>  _
    Public Property TecnicoInformation() As String
        Get
            Return Me._TecnicoInformation
        End Get
        Set
            If ((String.Equals(Me._TecnicoInformation, value) = false) _
                        AndAlso (String.Equals(Me._TecnicoInformation, value) = false)) Then
                Me._TecnicoInformation = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Address", DbType:="VarChar(100)")>  _
    Public Property Address() As String
        Get
            Return Me._Address
        End Get
        Set
            If ((String.Equals(Me._Address, value) = false) _
                        AndAlso (String.Equals(Me._Address, value) = false)) Then
                Me._Address = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Localidade", DbType:="VarChar(20)")>  _
    Public Property Localidade() As String
        Get
            Return Me._Localidade
        End Get
        Set
            If ((String.Equals(Me._Localidade, value) = false) _
                        AndAlso (String.Equals(Me._Localidade, value) = false)) Then
                Me._Localidade = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Lattitude", DbType:="VarChar(20)")>  _
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set
            If ((String.Equals(Me._Lattitude, value) = false) _
                        AndAlso (String.Equals(Me._Lattitude, value) = false)) Then
                Me._Lattitude = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Longitude", DbType:="VarChar(20)")>  _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set
            If ((String.Equals(Me._Longitude, value) = false) _
                        AndAlso (String.Equals(Me._Longitude, value) = false)) Then
                Me._Longitude = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Conselho", DbType:="VarChar(20)")>  _
    Public Property Conselho() As String
        Get
            Return Me._Conselho
        End Get
        Set
            If ((String.Equals(Me._Conselho, value) = false) _
                        AndAlso (String.Equals(Me._Conselho, value) = false)) Then
                Me._Conselho = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Distrito", DbType:="VarChar(20)")>  _
    Public Property Distrito() As String
        Get
            Return Me._Distrito
        End Get
        Set
            If ((String.Equals(Me._Distrito, value) = false) _
                        AndAlso (String.Equals(Me._Distrito, value) = false)) Then
                Me._Distrito = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_CodigoPostal", DbType:="VarChar(20)")>  _
    Public Property CodigoPostal() As String
        Get
            Return Me._CodigoPostal
        End Get
        Set
            If ((String.Equals(Me._CodigoPostal, value) = false) _
                        AndAlso (String.Equals(Me._CodigoPostal, value) = false)) Then
                Me._CodigoPostal = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsRelatorioProjectLevel", DbType:="Bit NOT NULL")>  _
    Public Property IsRelatorioProjectLevel() As Boolean
        Get
            Return Me._IsRelatorioProjectLevel
        End Get
        Set
            ' The flag is stored only on a real flip, so repeated True assignments leave the field
            ' untouched.
            If ((Me._IsRelatorioProjectLevel = value)  _
                        = false) Then
                Me._IsRelatorioProjectLevel = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Idade", DbType:="VarChar(15)")>  _
    Public Property Idade() As String
        Get
            Return Me._Idade
        End Get
        Set
            If ((String.Equals(Me._Idade, value) = false) _
                        AndAlso (String.Equals(Me._Idade, value) = false)) Then
                Me._Idade = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Area", DbType:="VarChar(15)")>  _
    Public Property Area() As String
        Get
            Return Me._Area
        End Get
        Set
            If ((String.Equals(Me._Area, value) = false) _
                        AndAlso (String.Equals(Me._Area, value) = false)) Then
                Me._Area = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' NOT NULL with CanBeNull false in the mapping, with the same rule as ReportName: the limits
    ''' are not enforced here.
    ''' </summary>
    <Column(Storage:="_Typologia", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
    Public Property Typologia() As String
        Get
            Return Me._Typologia
        End Get
        Set
            If ((String.Equals(Me._Typologia, value) = false) _
                        AndAlso (String.Equals(Me._Typologia, value) = false)) Then
                Me._Typologia = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Natureza", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
    Public Property Natureza() As String
        Get
            Return Me._Natureza
        End Get
        Set
            If ((String.Equals(Me._Natureza, value) = false) _
                        AndAlso (String.Equals(Me._Natureza, value) = false)) Then
                Me._Natureza = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Elabraco", DbType:="VarChar(8000)")>  _
    Public Property Elabraco() As String
        Get
            Return Me._Elabraco
        End Get
        Set
            If ((String.Equals(Me._Elabraco, value) = false) _
                        AndAlso (String.Equals(Me._Elabraco, value) = false)) Then
                Me._Elabraco = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Verifico", DbType:="VarChar(8000)")>  _
    Public Property Verifico() As String
        Get
            Return Me._Verifico
        End Get
        Set
            If ((String.Equals(Me._Verifico, value) = false) _
                        AndAlso (String.Equals(Me._Verifico, value) = false)) Then
                Me._Verifico = value
            End If
        End Set
    End Property
    
    <Column(Storage:="_Age", DbType:="VarChar(15)")>  _
    Public Property Age() As String
        Get
            Return Me._Age
        End Get
        Set
            If ((String.Equals(Me._Age, value) = false) _
                        AndAlso (String.Equals(Me._Age, value) = false)) Then
                Me._Age = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable Int column. It is the only property whose value can represent a missing reference
    ''' without a sentinel number.
    ''' </summary>
    <Column(Storage:="_ProjectRelatorioId", DbType:="Int")>  _
    Public Property ProjectRelatorioId() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectRelatorioId
        End Get
        Set
            ' Nullable.Equals compares HasValue and the value together. Nothing against Nothing
            ' counts as equal and is skipped, Nothing against 7 differs and is stored, and 7
            ' against 7 is skipped.
            If (Me._ProjectRelatorioId.Equals(value) = false) Then
                Me._ProjectRelatorioId = value
            End If
        End Set
    End Property
End Class
