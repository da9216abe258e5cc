' Holds one report-service row as a serializable business object. The row links a project, report,
' sub-report, template and project object with the generated report's name, version and status
' texts. insertWelmeriaReportService builds a BralaVex.WelmeriaReportService from every property
' and returns the data layer's result. The properties are plain field wrappers with no validation,
' so whatever a caller or the deserializer sets is what gets stored.
#Region "using"
Imports System.Data.Linq
Imports BralaVex
Imports System.Data.Objects
Imports System.Runtime.Serialization
#End Region
<DataContract()> _
Public Class BLWelmeriaReportService
    Inherits IxteVex.BaseBusiness
#Region "Private Fields"
    ''' <summary>
    ''' These fields start at their type defaults (0, False, Nothing), not at Integer.MaxValue as in
    ''' the sub-template classes. An id left unset is therefore sent as 0 and cannot be told apart
    ''' from an explicit 0.
    ''' </summary>
    Private _dbReportServiceId As Integer
    Private _dbProjectId As Integer
    Private _dbRelatorioId As Integer
    Private _dbSubReportId As Integer
    Private _dbTemplateId As Integer
    Private _dbTemplateName As String
    ''' <summary>
    ''' dbIsMainReport is a Boolean, so an object that never set it reads False. dbSubReportNeeded
    ''' is a String and goes to the row exactly as given, with no conversion.
    ''' </summary>
    Private _dbIsMainReport As Boolean
    Private _dbProjectObjectId As Integer
    ''' <summary>
    ''' The version is kept as a String and copied to the row's Version without any formatting or
    ''' parsing.
    ''' </summary>
    Private _dbVersion As String
    Private _dbGeneratedReportName As String
    ''' <summary>
    ''' Status and status description are separate strings. Nothing here keeps them consistent with
    ''' each other, and each is stored as set.
    ''' </summary>
    Private _dbReportStatus As String
    Private _dbReportStatusDesc As String
    Private _dbReportVerificacao As String
    Private _dbSubReportNeeded As String
    Private _dbReportName As String
#End Region
#Region "Properties"
    ''' <summary>
    ''' Every property here carries DataMember, so DataContractSerializer writes and reads all
    ''' fifteen. A new property without the attribute would silently drop out of serialized
    ''' messages.
    ''' </summary>
    <DataMember()> _
    Public Property dbReportServiceId() As Integer
        Get
            Return _dbReportServiceId
        End Get
        Set(ByVal value As Integer)
            _dbReportServiceId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectId() As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbRelatorioId() As Integer
        Get
            Return _dbRelatorioId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSubReportId() As Integer
        Get
            Return _dbSubReportId
        End Get
        Set(ByVal value As Integer)
            _dbSubReportId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbTemplateId() As Integer
        Get
            Return _dbTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbTemplateId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbTemplateName() As String
        Get
            Return _dbTemplateName
        End Get
        Set(ByVal value As String)
            _dbTemplateName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsMainReport() As Boolean
        Get
            Return _dbIsMainReport
        End Get
        Set(ByVal value As Boolean)
            _dbIsMainReport = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbVersion() As String
        Get
            Return _dbVersion
        End Get
        Set(ByVal value As String)
            _dbVersion = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbGeneratedReportName() As String
        Get
            Return _dbGeneratedReportName
        End Get
        Set(ByVal value As String)
            _dbGeneratedReportName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbReportStatus() As String
        Get
            Return _dbReportStatus
        End Get
        Set(ByVal value As String)
            _dbReportStatus = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbReportStatusDesc() As String
        Get
            Return _dbReportStatusDesc
        End Get
        Set(ByVal value As String)
            _dbReportStatusDesc = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbReportVerificacao() As String
        Get
            Return _dbReportVerificacao
        End Get
        Set(ByVal value As String)
            _dbReportVerificacao = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSubReportNeeded() As String
        Get
            Return _dbSubReportNeeded
        End Get
        Set(ByVal value As String)
            _dbSubReportNeeded = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbReportName() As String
        Get
            Return _dbReportName
        End Get
        Set(ByVal value As String)
            _dbReportName = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Copies every property one-to-one into a new data-layer WelmeriaReportService row and passes
    ''' it to the data layer. Nothing is checked or defaulted on the way, so a Nothing string
    ''' reaches the row as Nothing. ReportServiceId is copied as well, so whatever the caller set, 0
    ''' when unset, goes with the row. Adding a property to this class means adding it here too, or
    ''' it is never stored.
    ''' </summary>
    Public Shared Function insertWelmeriaReportService(ByVal objBlWelmeriaReportService As IxteVex.BLWelmeriaReportService) As Long
        ' The Long that comes back is whatever the data-layer insert returns, passed through
        ' unchanged.
        Return BralaVex.DLWelmeriaReportService.insertWelmeriaReportService(New BralaVex.WelmeriaReportService With {
                                                            .GeneratedReportName = objBlWelmeriaReportService.dbGeneratedReportName,
                                                            .IsMainReport = objBlWelmeriaReportService.dbIsMainReport,
                                                            .ProjectId = objBlWelmeriaReportService.dbProjectId,
                                                            .ProjectObjectId = objBlWelmeriaReportService.dbProjectObjectId,
                                                            .RelatorioId = objBlWelmeriaReportService.dbRelatorioId,
                                                            .ReportServiceId = objBlWelmeriaReportService.dbReportServiceId,
                                                            .ReportStatus = objBlWelmeriaReportService.dbReportStatus,
                                                            .ReportStatusDesc = objBlWelmeriaReportService.dbReportStatusDesc,
                                                            .SubReportId = objBlWelmeriaReportService.dbSubReportId,
                                                            .TemplateId = objBlWelmeriaReportService.dbTemplateId,
                                                            .TemplateName = objBlWelmeriaReportService.dbTemplateName,
                                                            .Version = objBlWelmeriaReportService.dbVersion,
                                                            .ReportVerificacao = objBlWelmeriaReportService.dbReportVerificacao,
                                                            .SubReportNeeded = objBlWelmeriaReportService.dbSubReportNeeded,
                                                            .ReportName = objBlWelmeriaReportService.dbReportName
                                                            })
    End Function
    Public Shared Function updateWelmeriaReportService(ByVal objBlWelmeriaReportService As IxteVex.BLWelmeriaReportService) As Long

    End Function
   
End Class
