' Maps report sub-template rows from DLRelatorioSubTemplate into serializable
' BLRelatorioSubTemplate objects, and sends inserts, updates and deletes back through the same
' data-layer class. Each read method projects the query result with LINQ into new instances,
' setting only the properties that method needs. Any property a method leaves unset keeps its
' MaxValue or Nothing default. The write methods copy the business object into a new
' DormeVelRelatorioSubTemplate with MapToLinqEntity before the data layer receives it.
Imports BralaVex
Imports SHLOK.Utilities
<System.Runtime.Serialization.DataContract()> Public Class BLRelatorioSubTemplate
    Inherits IxteVex.BaseBusiness


    ''' <summary>
    ''' Defaults to Integer.MaxValue, and the nullable ones below to their MaxValue, so an unset
    ''' value reads as MaxValue rather than 0 or Nothing. For example,
    ''' GetServiceExecutionSubTemplates sets only the id and name, so dbServiceTypeId and
    ''' dbNaturezaId stay at Integer.MaxValue.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Property dbRelatorioSubTemplateId As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbRelatorioSubTemplate As String
    <System.Runtime.Serialization.DataMember()> Property dbObservation As String
    <System.Runtime.Serialization.DataMember()> Property dbDescription As String
    ''' <summary>
    ''' Holds the description text of the related report type, not its key.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Property dbRelatorioType As String
    ''' <summary>
    ''' Only the single-object GetRelatorioSubTemplate(Integer) overload fills the four audit
    ''' fields. Objects from the list methods keep MaxValue in them.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Property dbCreatorUserId As Integer? = Integer.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbCreationDate As DateTime? = DateTime.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbModifierUserId As Integer? = Integer.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbModifiedDate As DateTime? = DateTime.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbServiceTypeId As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMember()> Property dbNaturezaId As Integer = Integer.MaxValue




    Public Shared Function GetAllRelatorioSubTemplates() As List(Of BLRelatorioSubTemplate)
        Dim MyQuery = DLRelatorioSubTemplate.GetAllRelatorioSubTemplates()
        ' ToList runs the query here, so the caller gets a materialized list. The report type
        ' shown is the description read through the DormeVelMastRelatorioType association.
        Return (From MyTable In MyQuery
                Select New BLRelatorioSubTemplate With _
                           {
                               .dbRelatorioSubTemplateId = MyTable.RelatorioSubTemplateId,
                               .dbRelatorioSubTemplate = MyTable.RelatorioSubTemplate,
                               .dbDescription = MyTable.Description,
                               .dbObservation = MyTable.Observation,
                           .dbRelatorioType = MyTable.DormeVelMastRelatorioType.Description,
                              .dbServiceTypeId = MyTable.ServiceTypeId,
                              .dbNaturezaId = MyTable.NaturezaId
                           }).ToList()
    End Function

    ''' <summary>
    ''' Fills only the id and name, so dbDescription, dbObservation and dbRelatorioType stay Nothing
    ''' on these objects.
    ''' </summary>
    Public Shared Function GetServiceExecutionSubTemplates() As List(Of BLRelatorioSubTemplate)
        Dim MyQuery = DLRelatorioSubTemplate.GetServiceExecutionSubTemplates()
        Return (From MyTable In MyQuery
                Select New BLRelatorioSubTemplate With _
                           {
                               .dbRelatorioSubTemplateId = MyTable.RelatorioSubTemplateId,
                               .dbRelatorioSubTemplate = MyTable.RelatorioSubTemplate
                           }).ToList()

    End Function

    ''' <summary>
    ''' The caller's object is not changed. Its values are copied into a fresh entity, and the data
    ''' layer's Long result is returned as is.
    ''' </summary>
    Public Shared Function InsertRelatorioSubTemplate(ByVal entity As BLRelatorioSubTemplate) As Long

        Dim NewEntity As New DormeVelRelatorioSubTemplate
        MapToLinqEntity(entity, NewEntity)
        Return DLRelatorioSubTemplate.InsertRelatorioSubTemplate(NewEntity)

    End Function

    ''' <summary>
    ''' This overload takes a Long and returns a list. The overload below takes an Integer and
    ''' returns one object. An Integer argument binds to the Integer overload by exact match, so
    ''' callers who want the list must pass a Long.
    ''' </summary>
    Public Shared Function GetRelatorioSubTemplate(ByVal RelatorioSubTemplateid As Long, Optional ByVal pTemplate As String = Nothing) As List(Of BLRelatorioSubTemplate)
        Dim MyQuery = DLRelatorioSubTemplate.GetRelatorioSubTemplate(RelatorioSubTemplateid)
        Return (From MyTable In MyQuery
                Select New BLRelatorioSubTemplate With _
                 {
                       .dbRelatorioSubTemplateId = MyTable.RelatorioSubTemplateId,
                       .dbRelatorioSubTemplate = MyTable.RelatorioSubTemplate,
                       .dbDescription = MyTable.Description,
                        .dbObservation = MyTable.Observation,
                           .dbRelatorioType = MyTable.DormeVelMastRelatorioType.Description,
                              .dbServiceTypeId = MyTable.ServiceTypeId,
                              .dbNaturezaId = MyTable.NaturezaId
                 }).ToList()

    End Function

    ''' <summary>
    ''' Like the insert, it builds a new entity from the business object and does not load the
    ''' stored row first. The data layer therefore receives only what MapToLinqEntity copies.
    ''' </summary>
    Public Shared Function UpdateRelatorioSubTemplate(ByVal entity As BLRelatorioSubTemplate) As Long

        Dim UpdateEntity As New DormeVelRelatorioSubTemplate
        MapToLinqEntity(entity, UpdateEntity)
        Return DLRelatorioSubTemplate.UpdateRelatorioSubTemplate(UpdateEntity)

    End Function

    ''' <summary>
    ''' Passes the data layer's string result back unchanged.
    ''' </summary>
    Public Shared Function DeleteRelatorioSubTemplate(ByVal RelatorioSubTemplateId As Long) As String
        Return DLRelatorioSubTemplate.DeleteRelatorioSubTemplate(RelatorioSubTemplateId)
    End Function


    ''' <summary>
    ''' Sets only id, name and description. The rest keep their defaults, as in the other narrow
    ''' queries.
    ''' </summary>
    Public Shared Function GetRelatorioTemplatesBasedRelatorioType(ByVal ProjectObjectId As Integer) As List(Of BLRelatorioSubTemplate)
        Dim MyQuery = DLRelatorioSubTemplate.GetRelatorioTemplatesBasedRelatorioType(ProjectObjectId)
        Return (From MyTable In MyQuery
                Select New BLRelatorioSubTemplate With _
                 {
                       .dbRelatorioSubTemplateId = MyTable.RelatorioSubTemplateId,
                       .dbRelatorioSubTemplate = MyTable.RelatorioSubTemplate,
                       .dbDescription = MyTable.Description
                 }).ToList()

    End Function

    ''' <summary>
    ''' Same shape as the method above, but the data layer filters on a project service id instead
    ''' of a project object id.
    ''' </summary>
    Public Shared Function GetRelatorioObjectBasedRelatotioType(ByVal pProjectServiceId As Integer) As List(Of BLRelatorioSubTemplate)
        Dim MyQuery = DLRelatorioSubTemplate.GetRelatorioObjectBasedRelatotioType(pProjectServiceId)
        Return (From obj In MyQuery
                Select New BLRelatorioSubTemplate With _
                 {
                       .dbRelatorioSubTemplateId = obj.RelatorioSubTemplateId,
                       .dbRelatorioSubTemplate = obj.RelatorioSubTemplate,
                       .dbDescription = obj.Description
                 }).ToList()

    End Function

    ''' <summary>
    ''' SingleOrDefault returns Nothing when no row matches. It throws InvalidOperationException
    ''' when more than one row matches. Callers must check for Nothing before use. Only this
    ''' projection also copies the creator and modifier fields.
    ''' </summary>
    Public Shared Function GetRelatorioSubTemplate(ByVal pSubTemplateId As Integer) As BLRelatorioSubTemplate
        Dim MyQuery = DLRelatorioSubTemplate.GetRelatorioSubTemplate(pSubTemplateId)
        Return (From MyTable In MyQuery
                Select New BLRelatorioSubTemplate With _
                 {
                       .dbRelatorioSubTemplateId = MyTable.RelatorioSubTemplateId,
                       .dbRelatorioSubTemplate = MyTable.RelatorioSubTemplate,
                       .dbDescription = MyTable.Description,
                       .dbObservation = MyTable.Observation,
                          .dbRelatorioType = MyTable.DormeVelMastRelatorioType.Description,
                          .dbModifiedDate = MyTable.ModifiedDate,
                          .dbModifierUserId = MyTable.ModifierUserId,
                          .dbCreationDate = MyTable.CreationDate,
                          .dbCreatorUserId = MyTable.CreatorUserId,
                              .dbServiceTypeId = MyTable.ServiceTypeId,
                              .dbNaturezaId = MyTable.NaturezaId
                 }).SingleOrDefault()
    End Function


End Class
