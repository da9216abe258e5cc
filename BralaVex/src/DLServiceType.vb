' Provides shared LINQ to SQL data access for service type rows, all through one shared
' DataContext. Read methods return deferred queries that run only when the caller enumerates them,
' so callers can add filters before execution. An insert saves the row first and then, when a
' macro path is set, adds one element per natureza under the new id. An update reloads the stored
' row so that fields the caller may not change keep their saved values, and a row that becomes a
' template triggers a template code update. Duplicate checks count rows with the same description,
' leaving out the row being edited.
Imports CH.Helper
Imports System.data.linq
Imports System.data.linq.SqlClient

Partial Public Class DLServiceType : Inherits BaseData

#Region "Public Methods..."

    ''' <summary>
    ''' Builds a query over the whole table without running it; no row is read until the result is
    ''' enumerated.
    ''' </summary>
    Public Shared Function GetAllServiceTypes() As IQueryable(Of DormeVelMastserviceType)

        Dim serviceType = From a In DataContext.DormeVelMastserviceTypes

        Return serviceType

    End Function

    ''' <summary>
    ''' An unknown id gives an empty sequence, so callers that take FirstOrDefault receive Nothing.
    ''' </summary>
    Public Shared Function GetServiceType(ByVal serviceTypeId As Long) As IQueryable(Of DormeVelMastserviceType)

        Return From a In DataContext.DormeVelMastserviceTypes
               Where a.ServiceTypeId = serviceTypeId

    End Function

    ''' <summary>
    ''' The cast to a nullable type lets Max return Nothing instead of throwing when no rows exist.
    ''' </summary>
    Public Shared Function GetMaxServiceId() As Long


        ' An empty table gives 0.
        Return (From a In DataContext.DormeVelMastserviceTypes
                Select CType(a.ServiceTypeId, Integer?)).Max().GetValueOrDefault()

    End Function

    ''' <summary>
    ''' Returns the row's id as it stands after the first SubmitChanges.
    ''' </summary>
    Public Shared Function InsertServiceTypes(ByVal entityServiceType As DormeVelMastserviceType) As Long

        With DataContext

            .DormeVelMastserviceTypes.InsertOnSubmit(entityServiceType)
            ' This submit runs before the loop, so ServiceTypeId already holds the saved row's key
            ' when it is copied into each element's ServiceId.
            .SubmitChanges()

            ' An empty or Nothing macro path skips element creation. With three naturezas, three
            ' "Excel Document" elements are added, each with RowNo 1, weight 0 and active.
            If Not String.IsNullOrEmpty(entityServiceType.ExcelMacroPath) Then

                ' ToList loads every natureza once, so the loop indexes a fixed list instead of
                ' rerunning the query.
                Dim entityNaturezas As List(Of DormeVelMastNatureza) = (From a In DataContext.DormeVelMastNaturezas
                                                                      Select a).ToList
                Dim entityElement As DormeVelMastElement
                For elm As Integer = 0 To entityNaturezas.Count - 1

                    entityElement = New DormeVelMastElement
                    entityElement.ServiceId = entityServiceType.ServiceTypeId
                    entityElement.NaturezaId = entityNaturezas(elm).NaturezaId
                    entityElement.Description = "Excel Document"
                    entityElement.Weigtage = 0
                    entityElement.IsActive = True
                    entityElement.RowNo = 1
                    entityElement.ImportId = 0
                    .DormeVelMastElements.InsertOnSubmit(entityElement)
                    ' Each element is submitted on its own. If a later submit throws, this code
                    ' does not undo the service type or the elements already saved.
                    .SubmitChanges()

                Next
            End If
        End With

        Return entityServiceType.ServiceTypeId

    End Function

    Public Shared Function UpdateServiceTypes(ByVal entityServiceType As DormeVelMastserviceType) As Long

        With DataContext
            ' If no stored row has this id, FirstOrDefault gives Nothing and the next line throws
            ' a NullReferenceException.
            Dim entityServiceTypeCollection As DormeVelMastserviceType = GetServiceType(entityServiceType.ServiceTypeId).FirstOrDefault()

            ' Copies creation data, parent, flags and macro path from the stored row, so an update
            ' cannot change them whatever the caller sends.
            entityServiceType.CreatedDate = entityServiceTypeCollection.CreatedDate
            entityServiceType.CreatedUserId = entityServiceTypeCollection.CreatedUserId
            entityServiceType.ParentId = entityServiceTypeCollection.ParentId
            entityServiceType.Is_SystemResponse = entityServiceTypeCollection.Is_SystemResponse
            entityServiceType.IsParametersRequired = entityServiceTypeCollection.IsParametersRequired
            entityServiceType.ExcelMacroPath = entityServiceTypeCollection.ExcelMacroPath

            ' Passing the stored row as the original lets LINQ to SQL compare both versions and
            ' write only the columns that differ.
            .DormeVelMastserviceTypes.Attach(entityServiceType, entityServiceTypeCollection)
            .SubmitChanges()

            ' The update runs only on a change from not-template to template. A stored value of
            ' Nothing or False with a new value of True triggers it; True to True does not.
            If (Not entityServiceTypeCollection.IsTemplate.GetValueOrDefault(False)) Then
                If (entityServiceType.IsTemplate.GetValueOrDefault(False)) Then

                    Dim objDLCheckListConfig As New DLCheckListConfig
                    objDLCheckListConfig.UpdateTemplateUniqueCode(entityServiceType.ServiceTypeId, entityServiceType.IsTemplate.GetValueOrDefault(False))

                End If
            End If

            Return entityServiceTypeCollection.ServiceTypeId
        End With
    End Function

    ''' <summary>
    ''' Attaches every row in the list. The refresh with KeepCurrentValues then loads database
    ''' values as originals while keeping the caller's values, so SubmitChanges writes each changed
    ''' column.
    ''' </summary>
    Public Shared Function UpdatePIServiceTypes(ByVal entityServiceType As List(Of DormeVelMastserviceType)) As Long
        With DataContext
            .DormeVelMastserviceTypes.AttachAll(entityServiceType)
            .Refresh(RefreshMode.KeepCurrentValues, .DormeVelMastserviceTypes)
            .SubmitChanges()
        End With
    End Function

    Public Shared Function GetPI_ServiceBYPIServiceId(ByVal PIServiceTypeId As Long) As IQueryable(Of DormeVelMastserviceType)

        Dim querytblservicetype = From a In DataContext.DormeVelMastserviceTypes
                                  Where (a.PIServiceTypeId = PIServiceTypeId)
                                  Select a

        Return querytblservicetype

    End Function

    ''' <summary>
    ''' Also returns rows that have no PI service type, so unassigned types are listed next to those
    ''' of the given one.
    ''' </summary>
    Public Shared Function GetPI_ServiceTypeWithUncheckedValueId(ByVal PIServiceTypeId As Long) As IQueryable(Of DormeVelMastserviceType)

        Dim querytblservicetype = From a In DataContext.DormeVelMastserviceTypes
                                  Where (a.PIServiceTypeId = PIServiceTypeId) Or (a.PIServiceTypeId Is Nothing)
                                  Select a

        Return querytblservicetype

    End Function

    ''' <summary>
    ''' An id with no row gives Nothing to DeleteOnSubmit, which throws. The catch rethrows the
    ''' exception, so callers see every failure.
    ''' </summary>
    Public Shared Function DeleteServiceType(ByVal servicetypeId As Long) As String
        With DataContext
            Try

                Dim oEntity As DormeVelMastserviceType = (From a In .DormeVelMastserviceTypes
                                                         Where a.ServiceTypeId = servicetypeId
                                                         Select a).FirstOrDefault

                .DormeVelMastserviceTypes.DeleteOnSubmit(oEntity)
                .SubmitChanges()

                Return oEntity.ServiceTypeId
            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

    ''' <summary>
    ''' ISCarga and ISExcelMacro are converted with CType to Boolean. Text such as "True", "False"
    ''' or a number converts, a Nothing string gives False, and other text throws
    ''' InvalidCastException.
    ''' </summary>
    Public Shared Function FilteredServiceTypes(ByVal IsServiceType As Boolean, ByVal ISCarga As String, ByVal ISExcelMacro As String, ByVal ServiceLevel As String, ByVal SearchText As String) As IQueryable(Of DormeVelMastserviceType)
        Dim querytblservicetype = From a In DataContext.DormeVelMastserviceTypes
                                  Select a

        ' In VB, comparing a string with Nothing treats an empty string as Nothing, so both skip
        ' the level filter.
        If (ServiceLevel <> Nothing) Then
            querytblservicetype = From a In querytblservicetype
                                  Where a.ServiceLevel = ServiceLevel
        End If

        ' Wraps the text for a contains match: "pump" becomes "%pump%". A Nothing value becomes
        ' "%%", which matches any non-null value.
        SearchText = "%" + SearchText + "%"
        ' The text filter and the sort apply only when at least one field is selected; otherwise
        ' the search text is ignored and the order is left unset. The selected fields are ORed, so
        ' with IsServiceType True and ISCarga "True", a row matches if its name or its Carga
        ' contains the text.
        If (IsServiceType) Or CType(ISCarga, Boolean) Or CType(ISExcelMacro, Boolean) Then
            querytblservicetype = From a In querytblservicetype
                                  Where ((IsServiceType = True AndAlso SqlMethods.Like(a.ServiceType, SearchText)) Or (CType(ISCarga, Boolean) = True AndAlso SqlMethods.Like(CType(a.Carga, String), SearchText)) Or (CType(ISExcelMacro, Boolean) = True AndAlso SqlMethods.Like(a.ExcelMacroPath, SearchText)))
                                  Select a
                                  Order By a.ServiceType Ascending
        End If

        Return querytblservicetype

    End Function

    ''' <summary>
    ''' A result of 0 means the description is unused. An id of 0 stands for a new row, so all rows
    ''' count; otherwise the row being edited is left out.
    ''' </summary>
    Public Shared Function CheckDuplicationForServiceTypes(ByVal descServicetype As String, ByVal servicetypeId As Integer) As Integer

        Dim validationServiceType As Integer
        If servicetypeId = 0 Then
            validationServiceType = (From a In DataContext.DormeVelMastserviceTypes
                                     Where a.ServiceType = descServicetype
                                     Select a).Count()

        Else
            validationServiceType = (From a In DataContext.DormeVelMastserviceTypes
                                     Where a.ServiceType = descServicetype And a.ServiceTypeId <> servicetypeId
                                     Select a).Count()
        End If

        Return validationServiceType

    End Function

    ''' <summary>
    ''' Like the overload above, but duplicates are counted only within one PI service type, so the
    ''' same description may exist under different PI service types.
    ''' </summary>
    Public Shared Function CheckDuplicationForServiceTypes(ByVal descServicetype As String, ByVal PIServiceTypeId As Integer, ByVal servicetypeId As Integer) As Integer

        Dim validationServiceType As Integer
        If servicetypeId = 0 Then
            validationServiceType = (From a In DataContext.DormeVelMastserviceTypes
                                     Where a.PIServiceTypeId = PIServiceTypeId And a.ServiceType = descServicetype
                                     Select a).Count()

        Else
            validationServiceType = (From a In DataContext.DormeVelMastserviceTypes
                                     Where a.PIServiceTypeId = PIServiceTypeId And a.ServiceType = descServicetype And a.ServiceTypeId <> servicetypeId
                                     Select a).Count()
        End If

        Return validationServiceType

    End Function

    ''' <summary>
    ''' Sorted by ServiceId so callers get a stable order.
    ''' </summary>
    Public Shared Function GetAllPIProjectService() As IQueryable(Of CH_dvPIProjectService)

        Dim getAllService = From a In DataContext.CH_dvPIProjectServices
                            Select a Order By a.ServiceId

        Return getAllService

    End Function

#End Region

    ''' <summary>
    ''' The service types of the services of one project object.
    ''' </summary>
    Public Shared Function GetServiceTypeForObject(ByVal pObjectId As Long) As IQueryable(Of DormeVelMastserviceType)
        ' Each matching project service contributes its type, and no Distinct is applied, so a
        ' type used by two services of the object appears twice.
        Return From ps In DataContext.DormeVelProjectServices
               Where ps.ProjectObjectId = pObjectId
               Select ps.DormeVelMastserviceType
    End Function

    ''' <summary>
    ''' The service types scheduled in a project, narrowed by project object, project service,
    ''' group object (the object's parent) and technician wherever the id is not 0; each once.
    ''' </summary>
    Public Shared Function GetServiceTypesFormObjectService(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer, ByVal ProjectServiceId As Integer, ByVal Goid As Integer, ByVal TechnicoId As Integer) As IQueryable(Of DormeVelMastserviceType)
        ' Each 0 argument makes its OrElse branch true and switches that filter off. With
        ' ProjectId 5, TechnicoId 7 and the other ids 0, the result is the types scheduled for
        ' technician 7 in project 5.
        Return (From a In DataContext.DormeVelAgendamentors
                Where a.ProjectId = ProjectId AndAlso
                      (ProjectObjectId = 0 OrElse a.ProjectObjectId = ProjectObjectId) AndAlso
                      (ProjectServiceId = 0 OrElse a.ProjectServiceId = ProjectServiceId) AndAlso
                      (Goid = 0 OrElse a.DormeVelProjectObject.ParentId = Goid) AndAlso
                      (TechnicoId = 0 OrElse a.TechnicoId = TechnicoId)
                Select a.DormeVelProjectService.DormeVelMastserviceType).Distinct
    End Function

End Class
