' Holds one flattened row of element, parameter, diagnostic and measure data for a project object,
' and builds lists of such rows from the data layer. GetElementsForMapping reads rows from
' DLGetElementsForMapping and copies a subset of their fields into new instances.
' GetElementsForMappingService calls it, then narrows the result by the service and natureza
' identifiers that DLRelatorioTemplate returns for a sub-template. Numeric members start at their
' type's maximum value, so any member the mapping leaves unassigned keeps that value rather than
' zero.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLGetElementsForMappping : Inherits BaseBusiness

    <DataMember()> _
    Public Property dbElementID As Integer = Integer.MaxValue

    <DataMember()> _
   Public Property dbServiceId As Integer = Integer.MaxValue

    <DataMember()> _
   Public Property dbNaturezaId As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbElementDescription As String

    ''' <summary>
    ''' Weightages default to Decimal.MaxValue until the mapping copies them from the data-layer
    ''' row.
    ''' </summary>
    <DataMember()> _
    Public Property dbElementWeightage() As Decimal = Decimal.MaxValue

    <DataMember()> _
    Public Property dbElementIsActive As Boolean

    <DataMember()> _
    Public Property dbElementRowno As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbElementImportId As Integer = Integer.MaxValue

    '----------------- Parameter----------------------------

    <DataMember()> _
    Public Property dbParameterElements As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbParameterIds As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbParameterDescription As String

    <DataMember()> _
    Public Property dbCriteriaHelp As String

    <DataMember()> _
    Public Property dbParameterWeightage() As Decimal = Decimal.MaxValue

    <DataMember()> _
    Public Property dbIsParameterActive As Boolean

    <DataMember()> _
    Public Property dbParameterRowNo As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbParameterImportId As Integer = Integer.MaxValue

    '------------- Diagonistic----------------------------

    <DataMember()> _
    Public Property dbDiagonistic As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbParameterId As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbDiagniosticoType As String

    <DataMember()> _
    Public Property dbDiagonisticDescription As String

    <DataMember()> _
    Public Property dbDiagonisticActive As Boolean

    <DataMember()> _
    Public Property dbDiagonisticRowNo As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbDiagonisticImportId As Integer = Integer.MaxValue

    '-------------Medidas----------------------------

    <DataMember()> _
    Public Property dbMedidasID As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbDiagnosticoId As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbMedidasDescription As String

    <DataMember()> _
    Public Property dbIsActive As Boolean

    <DataMember()> _
    Public Property dbRowNo As Integer = Integer.MaxValue

    <DataMember()> _
    Public Property dbNCLevel As String

    <DataMember()> _
    Public Property dbNCType As String

    <DataMember()> _
    Public Property dbPhoto As String

    <DataMember()> _
    Public Property dbZona As String

    <DataMember()> _
    Public Property dbPhotonamewithids As String

    <DataMember()> _
    Public Property dbService As String

    <DataMember()> _
    Public Property dbANC As Boolean

    <DataMember()> _
    Public Property dbPhotoComment As String

    <DataMember()> _
  Public Property dbZonaId As Integer = Integer.MaxValue

    ''' <summary>
    ''' Declared nullable, but GetElementsForMapping always assigns True or False, because a null
    ''' source value is turned into False.
    ''' </summary>
    <DataMember()> _
  Public Property dbIsParametersRequired() As Boolean? = False


    ''' <summary>
    ''' Builds one instance per row returned for the project and project object.
    ''' dbParameterElements, dbDiagonistic, dbMedidasID, dbParameterId and the import ids are never
    ''' set here, so they keep their defaults.
    ''' </summary>
    Public Shared Function GetElementsForMapping(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer) As List(Of BLGetElementsForMappping)
        ' dbDiagniosticoType and dbNCType both receive the row's NCType, so they always match in
        ' these results. GetValueOrDefault(False) turns a null ANC or IsParametersRequired into
        ' False. ToList runs the query at once, so callers get a materialized list.
        Return (From a In DLGetElementsForMapping.GetElementsForMapping(ProjectId, ProjectObjectId)
                 Select New BLGetElementsForMappping() With
                {
                   .dbElementDescription = a.ElementDescription,
                   .dbParameterDescription = a.ParameterDescription,
                   .dbDiagniosticoType = a.NCType,
                   .dbDiagonisticDescription = a.DiagnosticoDescription,
                   .dbMedidasDescription = a.MedidasDescription,
                   .dbElementWeightage = a.ElementWeightage,
                   .dbParameterWeightage = a.ParameterWeightage,
                   .dbNCLevel = a.NCLevel,
                   .dbPhoto = a.PhotoNames,
                   .dbZona = a.ZonaName,
                   .dbService = a.ServiceType,
                   .dbServiceId = a.ServiceId,
                   .dbParameterIds = a.ParameterIds,
                   .dbNCType = a.NCType,
                   .dbANC = a.ANC.GetValueOrDefault(False),
                   .dbPhotoComment = a.Photocomment,
                   .dbZonaId = a.ZonaId,
                   .dbElementID = a.ElementID,
                   .dbRowNo = a.RowNo,
                   .dbNaturezaId = a.NaturezaId,
                   .dbIsParametersRequired = a.IsParametersRequired.GetValueOrDefault(False),
                   .dbParameterRowNo = a.ParameterRowNo
                   }).ToList


    End Function
    ''' <summary>
    ''' Loads the full mapping list first, then keeps only the rows that match the sub-template's
    ''' service and natureza, unless the service lookup gives zero.
    ''' </summary>
    Public Shared Function GetElementsForMappingService(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer, ByVal SubTemplateId As Integer) As List(Of BLGetElementsForMappping)
        Dim ServiceId = DLRelatorioTemplate.GetServiceId(SubTemplateId)
        Dim lstElmsForMapping = GetElementsForMapping(ProjectId, ProjectObjectId)
        Dim NaturezaId = DLRelatorioTemplate.StrGetNaturezaId(SubTemplateId)
        ' A ServiceId of zero skips filtering, so the whole project list is returned and
        ' NaturezaId is ignored. With a ServiceId of 5, only rows whose dbServiceId is 5 and whose
        ' dbNaturezaId equals NaturezaId remain.
        If Not ServiceId = 0 Then
            ' VB's And does not short-circuit, so both comparisons run for every row, and a row
            ' must pass both to stay.
            lstElmsForMapping = (From a In lstElmsForMapping Where a.dbServiceId = ServiceId And a.dbNaturezaId = NaturezaId).ToList
        End If
        Return lstElmsForMapping
    End Function

End Class
