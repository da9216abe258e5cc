' Holds one project report row for serialization and grid display. Each property is a plain
' get/set over its own private field. GetDataForGrid asks DLProjectRelatorioView for a project's
' rows, copies each into a new instance, then removes duplicates and returns a list.
' DeleteProjectRelatorioandSubReport passes a project id and report name straight to the same data
' class and returns its string.
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' DataContractSerializer writes only members marked DataMember, so every property here carries the
''' attribute and the private backing fields are not serialized on their own.
''' </summary>
<DataContract>
Public Class BLProjectRelatorioView
    Inherits BaseBusiness
    <DataMember()>
    Public Property dbProjectId As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
        End Set
    End Property
    Private _dbProjectId As Integer

    <DataMember()>
    Public Property dbProjectRelatorioId As Integer
        Get
            Return _dbProjectRelatorioId
        End Get
        Set(ByVal value As Integer)
            _dbProjectRelatorioId = value
        End Set
    End Property
    Private _dbProjectRelatorioId As Integer

    <DataMember()>
    Public Property dbLevel As String
        Get
            Return _dbLevel
        End Get
        Set(ByVal value As String)
            _dbLevel = value
        End Set
    End Property
    Private _dbLevel As String

    <DataMember()>
    Public Property dbReportName As String
        Get
            Return _dbReportName
        End Get
        Set(ByVal value As String)
            _dbReportName = value
        End Set
    End Property
    Private _dbReportName As String

    <DataMember()>
    Public Property dbEmployeeName As String
        Get
            Return _dbEmployeeName
        End Get
        Set(ByVal value As String)
            _dbEmployeeName = value
        End Set
    End Property
    Private _dbEmployeeName As String

    <DataMember()>
    Public Property dbMainReportcarga As String
        Get
            Return _dbMainReportcarga
        End Get
        Set(ByVal value As String)
            _dbMainReportcarga = value
        End Set
    End Property
    Private _dbMainReportcarga As String

    <DataMember()>
    Public Property dbDeadlineDate As Date
        Get
            Return _dbDeadlineDate
        End Get
        Set(ByVal value As Date)
            _dbDeadlineDate = value
        End Set
    End Property
    ''' <summary>
    ''' Date.MaxValue marks a deadline that was never assigned. DataContractSerializer does not run
    ''' field initializers when it creates an object, so a deserialized instance whose payload lacks
    ''' this member holds Date.MinValue instead.
    ''' </summary>
    Private _dbDeadlineDate As Date = Date.MaxValue

    <DataMember()>
    Public Property dbDocumentTemplate As String
        Get
            Return _dbDocumentTemplate
        End Get
        Set(ByVal value As String)
            _dbDocumentTemplate = value
        End Set
    End Property
    Private _dbDocumentTemplate As String

    <DataMember()>
    Public Property dbStatus As String
        Get
            Return _dbStatus
        End Get
        Set(ByVal value As String)
            _dbStatus = value
        End Set
    End Property
    Private _dbStatus As String

    <DataMember()>
    Public Property dbFuncionarioId As Integer?
        Get
            Return _dbFuncionarioId
        End Get
        Set(ByVal value As Integer?)
            _dbFuncionarioId = value
        End Set
    End Property
    ''' <summary>
    ''' The field starts at Integer.MaxValue rather than Nothing. GetDataForGrid never sets it, so
    ''' every row built there keeps Integer.MaxValue, and HasValue is True.
    ''' </summary>
    Private _dbFuncionarioId As Integer? = Integer.MaxValue

    <DataMember()>
    Public Property dbTemplateId As Integer
        Get
            Return _dbTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbTemplateId = Value
        End Set
    End Property
    Private _dbTemplateId As Integer

    <DataMember()>
    Public Property dbReportStatusId As Integer
        Get
            Return _dbReportStatusId
        End Get
        Set(ByVal value As Integer)
            _dbReportStatusId = value
        End Set
    End Property
    Private _dbReportStatusId As Integer

    <DataMember()>
    Public Property dbIsLocked As Boolean
        Get
            Return _dbIsLocked
        End Get
        Set(ByVal value As Boolean)
            _dbIsLocked = value
        End Set
    End Property
    Private _dbIsLocked As Boolean

    <DataMember()>
    Public Property dbGeneratedReportPath As String
        Get
            Return _dbGeneratedReportPath
        End Get
        Set(ByVal value As String)
            _dbGeneratedReportPath = value
        End Set
    End Property
    Private _dbGeneratedReportPath As String

    <DataMember()>
    Public Property dbIsLastSubmittingUser As Boolean
        Get
            Return _dbIsLastSubmittingUser
        End Get
        Set(ByVal value As Boolean)
            _dbIsLastSubmittingUser = value
        End Set
    End Property
    Private _dbIsLastSubmittingUser As Boolean

    <DataMember()>
    Public Property dbProjectObjectId As Integer?
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal Value As Integer?)
            _dbProjectObjectId = Value
        End Set
    End Property
    ''' <summary>
    ''' Both nullable ids start as Nothing. GetDataForGrid fills dbProjectObjectId from the data row
    ''' but leaves dbProjectServiceId as Nothing.
    ''' </summary>
    Private _dbProjectObjectId As Integer? = Nothing
    <DataMember()>
    Public Property dbProjectServiceId As Integer?
        Get
            Return _dbProjectServiceId
        End Get
        Set(ByVal Value As Integer?)
            _dbProjectServiceId = Value
        End Set
    End Property
    Private _dbProjectServiceId As Integer? = Nothing

    <DataMember()>
    Public Property dbActualdeleveryDate As Date
        Get
            Return _dbActualdeleveryDate
        End Get
        Set(ByVal Value As Date)
            _dbActualdeleveryDate = Value
        End Set
    End Property
    ''' <summary>
    ''' As with the deadline, Date.MaxValue stands for a delivery date that was never assigned on a
    ''' newly constructed object.
    ''' </summary>
    Private _dbActualdeleveryDate As Date = Date.MaxValue

    <DataMember()>
    Public Property dbEndDate As Date
        Get
            Return _dbEndDate
        End Get
        Set(ByVal Value As Date)
            _dbEndDate = Value
        End Set
    End Property
    Private _dbEndDate As Date = Date.MaxValue

    <DataMember()>
    Public Property dbProjectName As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal Value As String)
            _dbProjectName = Value
        End Set
    End Property
    Private _dbProjectName As String

    ''' <summary>
    ''' Builds the rows for one project by mapping the data-layer result. Properties it does not
    ''' assign keep their field defaults: dbFuncionarioId, dbTemplateId, dbReportStatusId,
    ''' dbIsLocked, dbGeneratedReportPath, dbIsLastSubmittingUser, dbProjectServiceId and
    ''' dbProjectName.
    ''' </summary>
    Public Shared Function GetDataForGrid(ProjectId As Integer) As List(Of BLProjectRelatorioView)
        Dim list = DLProjectRelatorioView.GetDataForGrid(ProjectId)
        ' Because each item is typed As Object, member access such as item.min or
        ' item.DeadlineDate is late-bound. A missing member throws at run time, and each value is
        ' converted to the property type only when it is assigned. dbLevel is set to Nothing
        ' explicitly, and dbProjectRelatorioId takes the row's min column. Distinct compares rows
        ' with whatever equality the type inherits, because this class declares no Equals of its
        ' own.
        Return (From item As Object In list
                     Select New BLProjectRelatorioView With {.dbProjectId = item.ProjectId, .dbLevel = Nothing, .dbReportName = item.ReportName, .dbProjectRelatorioId = item.min, .dbEmployeeName = item.EmployeeName, .dbMainReportcarga = item.MainReportcarga, .dbDeadlineDate = item.DeadlineDate, .dbDocumentTemplate = item.RelatorioTemplate, .dbProjectObjectId = item.ProjectObjectId, .dbActualdeleveryDate = item.ActualdeleveryDate, .dbEndDate = item.EndDate, .dbStatus = item.StatusDescription}).Distinct.ToList()

    End Function
    ''' <summary>
    ''' Adds no checks of its own. The id and name go unchanged to the data layer, and the string it
    ''' returns is passed back to the caller as is.
    ''' </summary>
    Public Shared Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String
        Return DLProjectRelatorioView.DeleteProjectRelatorioandSubReport(ProjectId, ReportName)
    End Function
End Class
