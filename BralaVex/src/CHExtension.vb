' Plain result shapes for LINQ to SQL. Every public property carries a Column attribute whose
' Storage names its private field, so the mapper can write row values straight into the fields.
' The first class holds an employee id, a designation id, and a dashboard description and count.
' The second holds checklist rows with ids, an optional parent id, colour and count values, and
' host and question text. Neither class has logic beyond its setters, which assign only when the
' incoming value differs from the stored one.
Imports System.Data.Linq.Mapping

Public Class CH_SPEmployeeResult
    Private _EmployeeId As Nullable(Of Integer)
    Private _DesignationId As Nullable(Of Integer)
    Private _DashboardDiscription As String
    ''' <summary>
    ''' Held as text rather than a number, matching the VarChar(50) column, so callers that need
    ''' arithmetic must parse it.
    ''' </summary>
    Private _DashboardCount As String
    Public Sub New()
    End Sub
    <Column(Storage:="_EmployeeId", DbType:="Int")> _
    Public Property EmployeeId() As Nullable(Of Integer)
        Get
            Return Me._EmployeeId
        End Get
        Set(value As Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and an empty value against a filled
            ' one as different, so going from Nothing to 5 assigns, while Nothing to Nothing
            ' leaves the field untouched.
            If (Me._EmployeeId.Equals(value) = False) Then
                Me._EmployeeId = value
            End If
        End Set
    End Property

    <Column(Storage:="_DesignationId", DbType:="Int")> _
    Public Property DesignationId() As Nullable(Of Integer)
        Get
            Return Me._DesignationId
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._DesignationId.Equals(value) = False) Then
                Me._DesignationId = value
            End If
        End Set
    End Property

    <Column(Storage:="_DashboardDiscription", DbType:="NVarChar(128)")> _
    Public Property DashboardDiscription() As String
        Get
            Return Me._DashboardDiscription
        End Get
        Set(value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' "Abc" replacing "abc" counts as a change and is assigned.
            If (String.Equals(Me._DashboardDiscription, value) = False) Then
                Me._DashboardDiscription = value
            End If
        End Set
    End Property
    <Column(Storage:="_DashboardCount", DbType:="VarChar(50)")> _
    Public Property DashboardCount() As String
        Get
            Return Me._DashboardCount
        End Get
        Set(value As String)
            If (String.Equals(Me._DashboardCount, value) = False) Then
                Me._DashboardCount = value
            End If
        End Set
    End Property
End Class

'Summary-Chcklist
Public Class GetAllExecutionforallservicesResult
    ''' <summary>
    ''' Serial and id are plain Long because their columns are NOT NULL, while the counts and
    ''' parentid are nullable so they can take database nulls.
    ''' </summary>
    Private _Serial As Long
    Private _ColorType As Nullable(Of Integer)
    Private _id As Long
    Private _description As String
    Private _parentid As Nullable(Of Long)
    Private _AnsCnt As Nullable(Of Integer)
    Private _ExeCount As Nullable(Of Integer)
    Private _Hostname As String
    Private _QuestionDes As String
    Public Sub New()
    End Sub

    <Column(Storage:="_Serial", DbType:="BigInt NOT NULL")> _
    Public Property Serial() As Long
        Get
            Return Me._Serial
        End Get
        Set(value As Long)
            ' Non-nullable values use a direct = comparison, since there is no empty state to
            ' handle.
            If ((Me._Serial = value) = False) Then
                Me._Serial = value
            End If
        End Set
    End Property

    <Column(Storage:="_ColorType", DbType:="Int")> _
    Public Property ColorType() As Nullable(Of Integer)
        Get
            Return Me._ColorType
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._ColorType.Equals(value) = False) Then
                Me._ColorType = value
            End If
        End Set
    End Property

    <Column(Storage:="_id", DbType:="BigInt NOT NULL")> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(value As Long)
            If ((Me._id = value) = False) Then
                Me._id = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The VarChar(500) length exists only in the mapping attribute; the setter does not check
    ''' length, so a longer string is kept in memory as given.
    ''' </summary>
    <Column(Storage:="_description", DbType:="VarChar(500)")> _
    Public Property description() As String
        Get
            Return Me._description
        End Get
        Set(value As String)
            If (String.Equals(Me._description, value) = False) Then
                Me._description = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable BigInt, so a row may carry no parent value, unlike id, which always holds a number.
    ''' </summary>
    <Column(Storage:="_parentid", DbType:="BigInt")> _
    Public Property parentid() As Nullable(Of Long)
        Get
            Return Me._parentid
        End Get
        Set(value As Nullable(Of Long))
            If (Me._parentid.Equals(value) = False) Then
                Me._parentid = value
            End If
        End Set
    End Property

    <Column(Storage:="_AnsCnt", DbType:="Int")> _
    Public Property AnsCnt() As Nullable(Of Integer)
        Get
            Return Me._AnsCnt
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._AnsCnt.Equals(value) = False) Then
                Me._AnsCnt = value
            End If
        End Set
    End Property

    <Column(Storage:="_ExeCount", DbType:="Int")> _
    Public Property ExeCount() As Nullable(Of Integer)
        Get
            Return Me._ExeCount
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._ExeCount.Equals(value) = False) Then
                Me._ExeCount = value
            End If
        End Set
    End Property

    <Column(Storage:="_Hostname", DbType:="NVarChar(50)")> _
    Public Property Hostname() As String
        Get
            Return Me._Hostname
        End Get
        Set(value As String)
            If (String.Equals(Me._Hostname, value) = False) Then
                Me._Hostname = value
            End If
        End Set
    End Property

    <Column(Storage:="_QuestionDes", DbType:="NVarChar(200)")> _
    Public Property QuestionDes() As String
        Get
            Return Me._QuestionDes
        End Get
        Set(value As String)
            If (String.Equals(Me._QuestionDes, value) = False) Then
                Me._QuestionDes = value
            End If
        End Set
    End Property
End Class
