' Carries project and report details as a serializable object and moves them out of the data
' layer, alongside pass-through calls for an in-progress state that the data layer keeps.
' GetRelatorioInfo and GetRelatorioInfoByProjectId run the same field-by-field projection over two
' different data-layer queries. The first is keyed by a project object id and a report id, the
' second by a project id alone. The in-progress methods hold no state in this class, and each
' returns the data layer's Boolean unchanged.
Imports System.Runtime.Serialization

''' <summary>
''' Under DataContract only DataMember properties are serialized, and every property in this class
''' carries DataMember.
''' </summary>
<DataContract()>
Public Class BLRelatorioInfo
    Inherits BaseBusiness

    <DataMember()>
    Public Property ProjectId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property ProjectName() As String
    <DataMember()>
    Public Property ProjectShortName() As String
    <DataMember()>
    Public Property ClientName() As String
    <DataMember()>
    Public Property StartDate() As String
    <DataMember()>
    Public Property EndDate() As String
    <DataMember()>
    Public Property IsTaxadeUrgencia() As Boolean
    <DataMember()>
    Public Property IsTraducao() As Boolean
    <DataMember()>
    Public Property ClientInformation() As String
    <DataMember()>
    Public Property Mobile() As String
    <DataMember()>
    Public Property ProjectObservations() As String
    <DataMember()>
    Public Property TecnicoInformation() As String
    <DataMember()>
    Public Property Address() As String
    <DataMember()>
    Public Property Localidade() As String
    <DataMember()>
    Public Property Lattitude() As String
    <DataMember()>
    Public Property Longitude() As String
    <DataMember()>
    Public Property Conselho() As String
    <DataMember()>
    Public Property Distrito() As String
    <DataMember()>
    Public Property CodigoPostal() As String
    <DataMember()>
    Public Property IsRelatorioProjectLevel() As Boolean
    <DataMember()>
    Public Property Idade() As String
    <DataMember()>
    Public Property Area() As String
    <DataMember()>
    Public Property Typologia() As String
    <DataMember()>
    Public Property ReportName() As String
    <DataMember()>
    Public Property ReportDate() As String
    <DataMember()>
    Public Property GestorCommertial() As String
    <DataMember()>
    Public Property Natureza() As String
    <DataMember()>
    Public Property Verifico() As String
    <DataMember()>
    Public Property Elabraco() As String
    <DataMember()>
    Public Property ProjectRelatorioId() As Nullable(Of Integer) = Integer.MaxValue

    ''' <summary>
    ''' Both arguments go to the data layer unchanged. Which rows match is decided there; this
    ''' method only reshapes them.
    ''' </summary>
    Public Shared Function GetRelatorioInfo(ByVal ProjectObjectId As Integer, ByVal ProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
        Dim objProject = Data.DLRelatorioInfo.GetRelatorioInfo(ProjectObjectId, ProjectRelatorioId)

        ' The initializer sets all 30 properties, in an order that differs from their
        ' declarations, which object initializers allow. The identical block sits in
        ' GetRelatorioInfoByProjectId, so a new property must be added to both, or one method will
        ' return it at its default. ToList runs the deferred query at once, giving one object per
        ' row in row order and an empty list when the query yields nothing.
        Dim lstRelatoriosInfo As List(Of BLRelatorioInfo) = (From a In objProject Select New BLRelatorioInfo With {
                                                                         .ProjectId = a.ProjectId,
                                                                         .ProjectName = a.ProjectName,
                                                                         .ProjectShortName = a.ProjectShortName,
                                                                         .ClientName = a.ClientName,
                                                                         .StartDate = a.StartDate,
                                                                         .EndDate = a.EndDate,
                                                                         .IsTaxadeUrgencia = a.IsTaxadeUrgencia,
                                                                         .IsTraducao = a.IsTraducao,
                                                                         .ClientInformation = a.ClientInformation,
                                                                         .Mobile = a.Mobile,
                                                                         .ProjectObservations = a.ProjectObservations,
                                                                         .TecnicoInformation = a.TecnicoInformation,
                                                                         .Address = a.Address,
                                                                         .Localidade = a.Localidade,
                                                                         .Lattitude = a.Lattitude,
                                                                         .Longitude = a.Longitude,
                                                                         .Conselho = a.Conselho,
                                                                         .Distrito = a.Distrito,
                                                                         .CodigoPostal = a.CodigoPostal,
                                                                         .Area = a.Area,
                                                                         .Idade = a.Idade,
                                                                         .Typologia = a.Typologia,
                                                                         .IsRelatorioProjectLevel = a.IsRelatorioProjectLevel,
                                                                         .GestorCommertial = a.GestorCommertial,
                                                                         .ReportDate = a.ReportDate,
                                                                         .ReportName = a.ReportName,
                                                                         .Natureza = a.Natureza,
                                                                         .Elabraco = a.Elabraco,
                                                                         .Verifico = a.Verifico,
                                                                         .ProjectRelatorioId = a.ProjectRelatorioId
                                                                         }).ToList()
        Return lstRelatoriosInfo
    End Function

    ''' <summary>
    ''' Returns the same shape as GetRelatorioInfo, but only a project id is passed to the data
    ''' layer, with no report id.
    ''' </summary>
    Public Shared Function GetRelatorioInfoByProjectId(ByVal ProjectId As Integer) As List(Of BLRelatorioInfo)
        Dim objProject = Data.DLRelatorioInfo.GetRelatorioInfoByProjectId(ProjectId)

        ' Keep this projection in step with the one in GetRelatorioInfo; both copy the same fields
        ' one to one.
        Dim lstRelatoriosInfo As List(Of BLRelatorioInfo) = (From a In objProject Select New BLRelatorioInfo With {
                                                                         .ProjectId = a.ProjectId,
                                                                         .ProjectName = a.ProjectName,
                                                                         .ProjectShortName = a.ProjectShortName,
                                                                         .ClientName = a.ClientName,
                                                                         .StartDate = a.StartDate,
                                                                         .EndDate = a.EndDate,
                                                                         .IsTaxadeUrgencia = a.IsTaxadeUrgencia,
                                                                         .IsTraducao = a.IsTraducao,
                                                                         .ClientInformation = a.ClientInformation,
                                                                         .Mobile = a.Mobile,
                                                                         .ProjectObservations = a.ProjectObservations,
                                                                         .TecnicoInformation = a.TecnicoInformation,
                                                                         .Address = a.Address,
                                                                         .Localidade = a.Localidade,
                                                                         .Lattitude = a.Lattitude,
                                                                         .Longitude = a.Longitude,
                                                                         .Conselho = a.Conselho,
                                                                         .Distrito = a.Distrito,
                                                                         .CodigoPostal = a.CodigoPostal,
                                                                         .Area = a.Area,
                                                                         .Idade = a.Idade,
                                                                         .Typologia = a.Typologia,
                                                                         .IsRelatorioProjectLevel = a.IsRelatorioProjectLevel,
                                                                        .GestorCommertial = a.GestorCommertial,
                                                                         .ReportDate = a.ReportDate,
                                                                         .ReportName = a.ReportName,
                                                                         .Natureza = a.Natureza,
                                                                         .Elabraco = a.Elabraco,
                                                                         .Verifico = a.Verifico,
                                                                         .ProjectRelatorioId = a.ProjectRelatorioId
                                                                         }).ToList()
        Return lstRelatoriosInfo
    End Function


    ''' <summary>
    ''' Returns the data layer's Boolean for this report id unchanged. Nothing is cached here, so
    ''' each call reaches the data layer again.
    ''' </summary>
    Public Shared Function IsReportInProgress(ByVal pReportId As Integer) As Boolean
        Return Data.DLRelatorioInfo.IsReportInProgress(pReportId)
    End Function
    ''' <summary>
    ''' This takes a report type as well as the id, while IsReportInProgress and
    ''' DeleteReprotInProgress take only the id. At this layer, then, the id alone is what later
    ''' calls pass to look up or remove the entry.
    ''' </summary>
    Public Shared Function InsertReprotInProgress(ByVal pReportType As String, ByVal pReportId As Integer) As Boolean
        Return Data.DLRelatorioInfo.InsertReprotInProgress(pReportType, pReportId)
    End Function
    ''' <summary>
    ''' Removal is by report id only, the same single argument IsReportInProgress uses.
    ''' </summary>
    Public Shared Function DeleteReprotInProgress(ByVal pReportId As Integer) As Boolean
        Return Data.DLRelatorioInfo.DeleteReprotInProgress(pReportId)
    End Function
    ''' <summary>
    ''' Takes no arguments, so whatever it affects is not narrowed to one report id. The Boolean
    ''' comes back from the data layer unchanged.
    ''' </summary>
    Public Shared Function ResetTemplateInProcess() As Boolean
        Return Data.DLRelatorioInfo.ResetTemplateInProcess()
    End Function
End Class
