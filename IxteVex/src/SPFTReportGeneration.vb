' Builds the data for printed gas inspection tickets and reports, and turns it into placeholders
' for Word report templates. GenerateSPFTReprot loads one checklist execution with its schedule,
' project, project object, owner entity, technician, answers and critical-combination
' recommendations into a serializable SPFTReportGeneration ticket. GeneratePDFGASDataSource
' flattens that ticket's scalar "db" properties into named placeholders by reflection.
' GenerateTicket takes a placeholder list, lets PrpeareConditionalBookmarkValues add or overwrite
' bookmarks from the template's conditional rules, renders the document and, for PDF output,
' deletes the source .docx. The remaining methods merge finished PDFs into the temp folder, read
' the contract placeholder view and build risk-factor and equipment tables.
Imports System.IO
Imports Ionic.Zip
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.WordReport
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.Utilities.FileSystem

''' <summary>
''' Carries every value a ticket prints; GenerateSPFTReprot returns a filled instance, and the same
''' class also hosts the generation methods that read it.
''' </summary>
<Serializable>
<DataContract>
Public Class SPFTReportGeneration
    Inherits BaseBusiness

#Region "Properties"

    <DataMember> Public Property dbEntityId As Long
    <DataMember> Public Property dbEntityName As String
    <DataMember> Public Property dbEntityAddresses As String
    <DataMember> Public Property dbEntityDoorNo As String
    <DataMember> Public Property dbEntityFloor As String
    <DataMember> Public Property dbEntityBlock As String
    <DataMember> Public Property dbEntityPostalCode As String
    <DataMember> Public Property dbEntityLocation As String
    <DataMember> Public Property dbPlanningName As String
    <DataMember> Public Property dbProjectCode As String
    <DataMember> Public Property dbAffectedby As String
    <DataMember> Public Property dbInstallerName As String
    <DataMember> Public Property dbLicenseInstaller As String
    <DataMember> Public Property dbTermLiability As String
    <DataMember> Public Property dbDistributor As String
    <DataMember> Public Property dbSupplierNumber As String
    <DataMember> Public Property dbConsumerNumber As String
    <DataMember> Public Property dbRequestType As String
    <DataMember> Public Property dbInspectionType As String
    <DataMember> Public Property dbNaturaza As String
    <DataMember> Public Property dbGasType As String
    ''' <summary>
    ''' Filled with the execution's InspectionDate, or its EndDate when that is Nothing, while
    ''' dbInspectionTime takes the execution's StartDate, so the two can come from different
    ''' columns.
    ''' </summary>
    <DataMember> Public Property dbInspectionDate As Nullable(Of DateTime)
    <DataMember> Public Property dbInspectionTime As Nullable(Of DateTime)
    <DataMember> Public Property dbTechnicoId As Long
    <DataMember> Public Property dbTechnicoName As String
    <DataMember> Public Property dbLicenceNumber As String
    ''' <summary>
    ''' Holds answers whose question or chosen answer is marked critical; dbNonCriticalQuestions
    ''' gets the rest, so each answer lands in exactly one of the two lists.
    ''' </summary>
    <DataMember> Public Property dbCriticalQuestions As List(Of QuestionAnswerDetails)
    <DataMember> Public Property dbNonCriticalQuestions As List(Of QuestionAnswerDetails)
    <DataMember> Public Property dbFluidUsed As String
    ''' <summary>
    ''' Starts as an empty list, and GenerateSPFTReprot never assigns it or dbApplianceList.
    ''' </summary>
    <DataMember> Public Property dbFluidList As New List(Of FluidList)
    <DataMember> Public Property dbApplianceList As New List(Of Appliance)
    <DataMember> Public Property dbObservation As String
    <DataMember> Public Property dbRecommendations As List(Of Recommendations)
    <DataMember> Public Property dbScheduleId As Long
    <DataMember> Public Property dbProjectObjectCode As String
    ''' <summary>
    ''' Nullable Integer, so the reflection in GeneratePDFGASDataSource skips it and it never
    ''' becomes a placeholder.
    ''' </summary>
    <DataMember> Public Property dbClientID As Nullable(Of Integer)

    ''' <summary>
    ''' Holds the text after the setter's translation, not the raw result code.
    ''' </summary>
    Private _dbResult As String

    <DataMember>
    Public Property dbResult As String
        Get
            Return _dbResult
        End Get
        Set(value As String)
            ' Only the exact codes "A", "P" and "F" are translated through GetDBString with a
            ' Portuguese default; any other value, including Nothing or an already translated text
            ' such as "Aprovada", is stored unchanged, so setting the property twice is harmless.
            If value = "A" Then value = BaseBusiness.GetDBString("lbl_ResultApproved", "Aprovada")
            If value = "P" Then value = BaseBusiness.GetDBString("lbl_ResultPending", "Pendente")
            If value = "F" Then value = BaseBusiness.GetDBString("lbl_ResultFailed", "Reprovado")
            _dbResult = value
        End Set
    End Property

    <DataMember> Public Property dbScheduleCode As String

    <DataMember> Public Property dbInspectorStaticSignature As String

    ''' <summary>
    ''' GenerateTicket compares the member name "PDF" case-insensitively with its output type
    ''' string; any other string, DOCX included, keeps the .docx output.
    ''' </summary>
    Enum ReportOutputType
        PDF = 1
        DOCX = 2
    End Enum

#End Region

#Region "Methods"

    ''' <summary>
    ''' Applies the template's conditional rules in table order: each rule reads the placeholder
    ''' named by ConditionalBookMark, compares its Text with CompareText and, on a match, writes the
    ''' rule's Result into the target bookmark. Found placeholders are list elements, so they are
    ''' changed in place, and bookmarks added by earlier rules are visible to later ones.
    ''' </summary>
    Public Function PrpeareConditionalBookmarkValues(ByVal dc As BrareVio, ByVal templateId As Integer, ByVal dataSource As List(Of WELMERIA.MSWord.PlaceholdersParam)) As List(Of WELMERIA.MSWord.PlaceholdersParam)
        Dim conditionalBookMarks = dc.ConditionalBookMarks.Where(Function(a) a.RelatorioTemplateId_DormeVelRelatorioTemplate = templateId).ToList()
        Dim dataSourceData As New WELMERIA.MSWord.PlaceholdersParam
        Dim bookMarkData As New WELMERIA.MSWord.PlaceholdersParam
        Dim resultdata As New WELMERIA.MSWord.PlaceholdersParam
        Dim bookMarkaddedFromConditional As Boolean = False
        Dim result As String = String.Empty
        For Each conditionalBookMark In conditionalBookMarks
            dataSourceData = New WELMERIA.MSWord.PlaceholdersParam
            bookMarkData = New WELMERIA.MSWord.PlaceholdersParam
            dataSourceData = dataSource.Find(Function(x) x.Name = conditionalBookMark.ConditionalBookMark)
            ' When the compared placeholder is absent, a new empty one is compared instead, so the
            ' rule still runs against its default Text.
            If dataSourceData Is Nothing Then dataSourceData = New WELMERIA.MSWord.PlaceholdersParam
            bookMarkData = dataSource.Find(Function(x) x.Name = conditionalBookMark.BookMark)
            bookMarkaddedFromConditional = False
            result = String.Empty
            ' A missing target bookmark is created with two spaces in the hiddentextsmall style;
            ' it is appended after the Select even when the comparison fails, so the document
            ' still gets a hidden filler for that bookmark.
            If bookMarkData Is Nothing Then
                bookMarkData = New WELMERIA.MSWord.PlaceholdersParam
                bookMarkData.Name = conditionalBookMark.BookMark
                bookMarkData.Text = "  "
                bookMarkData.StyleName = "hiddentextsmall"
                bookMarkaddedFromConditional = True
            End If

            result = conditionalBookMark.Result

            ' Each token keeps its "[#" and "#]" delimiters, so a Result such as "Gas [#GasType#]"
            ' is only filled when a placeholder is named exactly "[#GasType#]"; tokens with no
            ' such placeholder remain in the text.
            Dim sBetween = FindBookmarks(conditionalBookMark.Result, "[#", "#]")
            For Each strbook In sBetween
                resultdata = New WELMERIA.MSWord.PlaceholdersParam
                resultdata = dataSource.Find(Function(x) x.Name = strbook)
                If resultdata IsNot Nothing Then
                    result = result.Replace(strbook, resultdata.Text)
                End If
            Next

            ' All four operators compare strings, not numbers: with Text "10" and CompareText "9",
            ' "<" matches because '1' sorts before '9'.
            Select Case conditionalBookMark.Conditon
                Case "!="
                    If dataSourceData.Text <> conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case "="
                    If dataSourceData.Text = conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case ">"
                    If dataSourceData.Text > conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case "<"
                    If dataSourceData.Text < conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                ' An unrecognised operator leaves an existing bookmark untouched and prevents a
                ' new one from being added.
                Case Else
                    bookMarkData = Nothing
            End Select
            If bookMarkaddedFromConditional = True AndAlso bookMarkData IsNot Nothing Then
                dataSource.Add(bookMarkData)
            End If
        Next

        Return dataSource

    End Function

    ''' <summary>
    ''' Splits on single spaces and, from each word that contains both markers, takes the text from
    ''' the first start marker through the first end marker after it. For example,
    ''' "Valor:[#GasType#]," yields "[#GasType#]". A token broken by a space is never found, and a
    ''' word yields at most one token.
    ''' </summary>
    Private Function FindBookmarks(ByVal strString As String, ByVal strStart As String, ByVal strEnd As String) As List(Of String)
        Dim strWords As String() = strString.Split(New [Char]() {" "c})

        Dim start As Integer
        Dim [end] As Integer
        Dim Result As List(Of String) = New List(Of String)

        For Each stemp As String In strWords
            If stemp.Contains(strStart) And stemp.Contains(strEnd) Then
                start = stemp.IndexOf(strStart, 0)
                [end] = stemp.IndexOf(strEnd, start)
                Result.Add(stemp.Substring(start, ([end] + strEnd.Length - start)))
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Lists the equipment assigned to an employee, treating a Nothing Removed flag as not removed,
    ''' with validity dates rendered as day-month-year text.
    ''' </summary>
    Private Function PrepareUserEquipmentDetails(dc As BrareVio, technicoId As Integer) As List(Of UserEquipmentCustomTable)
        Return dc.PI_UserEquipments.Where(Function(user) user.EmployeeId_DormeVelEmployeeBasics = technicoId AndAlso user.Removed.GetValueOrDefault(False) = False).Select(Function(user) _
                                                                                                                                                                     New UserEquipmentCustomTable With {
                                                                                                                                                                         .EquipmentTypeDescription = user.DormeVelEquipmentSerialNumber.DormeVelEquipmentType.EquipmentDescription,
                                                                                                                                                                         .Marca = user.DormeVelEquipmentSerialNumber.Marca,
                                                                                                                                                                         .Modelo = user.DormeVelEquipmentSerialNumber.Modelo,
                                                                                                                                                                         .SerialNumber = user.DormeVelEquipmentSerialNumber.SerialNumber,
                                                                                                                                                                         .Code = user.DormeVelEquipmentSerialNumber.Code,
                                                                                                                                                                         .ValidFrom = Strings.Format(user.DormeVelEquipmentSerialNumber.ValidFrom, "dd-MM-yyyy"),
                                                                                                                                                                         .ValidTo = Strings.Format(user.DormeVelEquipmentSerialNumber.ValidThru, "dd-MM-yyyy")
                                                                                                                                                                     }).ToList()
    End Function

    ''' <summary>
    ''' Builds a three-column table from the critical-combination recommendations: a heading row of
    ''' group, category and sort order each time the category changes, followed by a row for each
    ''' non-empty comment with an empty first column.
    ''' </summary>
    Private Function Format_RiskFactorTable(ByVal executionId As Long) As DataTable

        Dim tblflags As DataTable = New DataTable()
        tblflags.Columns.Add("Column 1")
        tblflags.Columns.Add("Column 2")
        tblflags.Columns.Add("Column 3")

        Dim _Critcombi As BLCED_CriticalCombination = New BLCED_CriticalCombination()
        Dim addrow As DataRow = tblflags.NewRow()
        Dim _rowgroup As String = String.Empty
        Try

            Dim _criticalList As List(Of RiskFactorCustomTable) = _Critcombi.GetCriticalCombinationRecomandations(0, executionId)
            For Each [single] As RiskFactorCustomTable In _criticalList

                ' Headings depend on list order: categories A, A, B give two headings, but A, B, A
                ' give three, because only the previous category is remembered.
                If _rowgroup <> [single].Category Then
                    addrow = tblflags.NewRow()
                    addrow(0) = [single].Group
                    addrow(1) = [single].Category
                    addrow(2) = [single].SortOrder
                    tblflags.Rows.Add(addrow)
                    _rowgroup = [single].Category
                End If
                If Not String.IsNullOrEmpty([single].Comment) Then
                    addrow = tblflags.NewRow()
                    addrow(0) = String.Empty
                    addrow(1) = [single].Comment
                    addrow(2) = [single].SortOrder
                    tblflags.Rows.Add(addrow)
                End If
            Next
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
        Return tblflags
    End Function

    ''' <summary>
    ''' The ticket of a checklist execution as the mobile app prints it: the schedule and its
    ''' project, the owner entity and address of the inspected installation, distributor,
    ''' supplier and consumer numbers, request type, installation nature and gas type, the
    ''' inspection dates, the technician, the answered questions (critical and non-critical
    ''' apart), the result and observations, and the recommendations chosen for its critical
    ''' combinations grouped by corrective action group. Fields without data stay empty; an
    ''' unknown execution gives an empty ticket.
    ''' </summary>
    Public Function GenerateSPFTReprot(ByVal executionId As Long) As SPFTReportGeneration
        Dim ticket As New SPFTReportGeneration
        Using dc As New BrareVio
            ' Inner joins: an execution without a matching schedule, project or project object
            ' returns the same empty ticket as an unknown ID.
            Dim row = (From CE In dc.PI_ChecklistExecutions
                       Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                       Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId
                       Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                       Where CE.ID = executionId
                       Select CE, AG, PB, PO).FirstOrDefault()
            If row Is Nothing Then
                Return ticket
            End If
            ' The owner is reached through the project object's establishment; if none is found,
            ' all the entity fields stay Nothing.
            Dim owner = (From ES In dc.PI_Establishments Join EN In dc.PI_Entities On ES.ID_PI_Entity Equals EN.ID
                         Where ES.ID = row.PO.EstablishmentID Select EN).FirstOrDefault()
            If owner IsNot Nothing Then
                ticket.dbEntityId = owner.ID
                ticket.dbEntityName = owner.Name
                ticket.dbEntityAddresses = owner.Address
                ticket.dbEntityDoorNo = owner.DoorNo
                ticket.dbEntityFloor = owner.Floor
                ticket.dbEntityBlock = owner.Block
                ticket.dbEntityPostalCode = owner.PostalCode
                ticket.dbEntityLocation = owner.Location
            End If
            ticket.dbScheduleId = row.AG.AgendamentorId
            ticket.dbScheduleCode = row.AG.Code
            ticket.dbPlanningName = row.PB.ProjectName
            ticket.dbProjectCode = row.PB.ProjectCode
            ticket.dbProjectObjectCode = row.PO.Code
            ticket.dbClientID = row.PB.ClientId
            ticket.dbSupplierNumber = row.AG.SupplierNo
            ticket.dbConsumerNumber = row.AG.ConsumerNo
            ' Uses the schedule's distributor entity when it is set and falls back to the project
            ' object's.
            ticket.dbDistributor = (From EN In dc.PI_Entities Where EN.ID = If(row.AG.ID_PI_Entity_Distributor, row.PO.ID_PI_Entity_Distributor) Select EN.Name).FirstOrDefault()
            ticket.dbRequestType = (From RT In dc.PI_RequestTypes Where RT.ID = row.AG.ID_PI_RequestType Select RT.Description).FirstOrDefault()
            ' The inspection type is kept as its numeric value written as text, not as a
            ' description.
            ticket.dbInspectionType = If(row.AG.InspectionType.HasValue, row.AG.InspectionType.Value.ToString(), Nothing)
            ticket.dbNaturaza = (From NA In dc.DormeVelMastNaturezas Where NA.NaturezaId = row.PO.NaturezaId Select NA.Description).FirstOrDefault()
            ticket.dbGasType = (From GT In dc.PI_GasTypes Where GT.ID = row.PB.ID_PI_GasType Select GT.Description).FirstOrDefault()
            ticket.dbInspectionDate = If(row.CE.InspectionDate, row.CE.EndDate)
            ticket.dbInspectionTime = row.CE.StartDate
            ' Goes through the dbResult setter, so the stored code is translated here.
            ticket.dbResult = row.CE.Result
            ticket.dbObservation = row.CE.Observations
            ' A schedule without a technician gives 0, which is then used as the employee ID for
            ' the name and signature lookup.
            ticket.dbTechnicoId = row.AG.TechnicoId.GetValueOrDefault(0)
            Dim technician = (From EB In dc.DormeVelEmployeeBasics Where EB.EmployeeId = ticket.dbTechnicoId Select EB.EmployeeName, EB.Sign_Image_Url).FirstOrDefault()
            If technician IsNot Nothing Then
                ticket.dbTechnicoName = technician.EmployeeName
                ticket.dbInspectorStaticSignature = technician.Sign_Image_Url
            End If

            ' Each answer given, under its question; a question counts as critical when it or the answer is marked so.
            Dim answers = (From CED In dc.PI_ChecklistExecutionDetails
                           Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                           Join QU In dc.PI_ChecklistConfigurations On AN.ParentId Equals QU.ID
                           Where CED.ID_PI_ChecklistExecution = executionId AndAlso AN.Type = "A"c
                           Order By QU.ID
                           Select IsCritical = (QU.Is_Critical = True OrElse AN.Is_Critical = True),
                                  Details = New QuestionAnswerDetails With {
                                      .QuestionId = QU.ID,
                                      .QuestionDescription = QU.Description,
                                      .Responce = If(CED.FreeTexts, AN.Description),
                                      .FormulaHeader = CED.FormulaDescription,
                                      .FormulaValue = CED.FormulaResultValue,
                                      .IsMultipleAnswer = QU.MultipleAnswers,
                                      .IsDynamicAnswer = QU.Is_DynamicAnswer}).ToList()
            ' Both lists keep the question-ID order of the query, and the answer's free text takes
            ' precedence over its configured description.
            ticket.dbCriticalQuestions = answers.Where(Function(a) a.IsCritical).Select(Function(a) a.Details).ToList()
            ticket.dbNonCriticalQuestions = answers.Where(Function(a) Not a.IsCritical).Select(Function(a) a.Details).ToList()
        End Using

        ' Runs after the context is disposed and groups recommendations by corrective action
        ' group. For example, rows (G1, X), (G1, X), (G1, Y) give one group G1 with the names X
        ' and Y.
        ticket.dbRecommendations = (From a In New BLCED_CriticalCombination().GetCriticalCombinationRecomandations(0, executionId)
                                    Group a By a.Group Into grouped = Group
                                    Select New Recommendations With {
                                        .GroupName = Group,
                                        .RecommendationName = grouped.Select(Function(r) r.Category).Distinct().ToList()}).ToList()
        Return ticket
    End Function

    ''' <summary>
    ''' Data of the gas inspection PDF report of an execution: its checklist name as title and
    ''' the ticket's fields (GenerateSPFTReprot) as placeholders named after them without the
    ''' "db" prefix, for example "EntityName".
    ''' </summary>
    Public Function GeneratePDFGASDataSource(ByVal executionId As Long) As PI.WordReport.DataSourceforGasReport
        ' Builds the whole ticket first, then opens a second context only to read the execution's
        ' service type as the title.
        Dim ticket As SPFTReportGeneration = GenerateSPFTReprot(executionId)
        Dim dataSource As New PI.WordReport.DataSourceforGasReport
        Using dc As New BrareVio
            dataSource.Title = (From CE In dc.PI_ChecklistExecutions Where CE.ID = executionId Select CE.DormeVelMastserviceType.ServiceType).FirstOrDefault()
        End Using
        ' Only String, Long and Nullable DateTime properties starting with "db" are copied. For
        ' example, dbEntityName becomes "EntityName", and dbTechnicoId 0 becomes "0". A date with
        ' no value boxes to Nothing and gives an empty string, while a set date is written with
        ' ToString in the current culture.
        For Each field As System.Reflection.PropertyInfo In GetType(SPFTReportGeneration).GetProperties()
            If field.Name.StartsWith("db") AndAlso (field.PropertyType Is GetType(String) OrElse field.PropertyType Is GetType(Long) OrElse field.PropertyType Is GetType(Nullable(Of DateTime))) Then
                Dim value As Object = field.GetValue(ticket, Nothing)
                dataSource.Fields.Add(New WELMERIA.MSWord.PlaceholdersParam With {.Name = field.Name.Substring(2), .Text = If(value Is Nothing, String.Empty, value.ToString())})
            End If
        Next
        Return dataSource
    End Function

    ''' <summary>
    ''' Finishes a generated report document: fills its placeholders (dataSource, may be
    ''' Nothing, plus the template's conditional bookmarks) and, for a "PDF" output type, writes
    ''' the PDF beside it and removes the .docx. Placeholders left unfilled take the template's
    ''' default bookmark value. Returns the path of the finished file, or the document's path
    ''' unchanged when it does not exist.
    ''' </summary>
    Public Function GenerateTicket(ByVal executionId As Long, ByVal reportGenerationId As Long, ByVal reportFile As String, ByVal templateId As Integer,
                                   ByVal dataSource As List(Of WELMERIA.MSWord.PlaceholdersParam), ByVal reportOutputType As String,
                                   ByVal verticalId As Integer, ByVal languageId As Integer) As String
        ' A Nothing list is replaced so the conditional step and the report always receive a list.
        Dim placeholders As List(Of WELMERIA.MSWord.PlaceholdersParam) = If(dataSource, New List(Of WELMERIA.MSWord.PlaceholdersParam))
        Dim templateDefaultValue As String = Nothing
        Using dc As New BrareVio
            ' Without a positive template ID, neither conditional bookmarks nor the default
            ' bookmark value apply, and Generate receives Nothing.
            If templateId > 0 Then
                placeholders = PrpeareConditionalBookmarkValues(dc, templateId, placeholders)
                templateDefaultValue = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = templateId Select RT.DefaultBookMarkValue).FirstOrDefault()
            End If
        End Using

        Dim isPDF As Boolean = String.Equals(reportOutputType, SPFTReportGeneration.ReportOutputType.PDF.ToString(), StringComparison.OrdinalIgnoreCase)
        Dim report As New PI.WordReport.SPFT.Report(placeholders) With {.ReportFilePath = reportFile, .PDF = isPDF}
        ' On failure the original path is returned after a trace entry, so callers cannot tell
        ' failure from a DOCX result by the return value alone.
        If Not report.Generate(templateDefaultValue) Then
            WELMERIA.Utilities.Logger.TraceLog("GenerateTicket: report not generated " & reportFile, "")
            Return reportFile
        End If
        If isPDF Then
            ' The returned PDF path is derived by changing only the extension, and the .docx is
            ' deleted if present.
            Dim pdfFile As String = Path.ChangeExtension(reportFile, ".pdf")
            If File.Exists(reportFile) Then File.Delete(reportFile)
            Return pdfFile
        End If
        Return reportFile
    End Function

    ''' <summary>
    ''' Merges the given PDF files into a file under the system temp path, passing
    ''' printWithDuplicate through, and returns the location CombineMultiplePDFsToTemp gives; errors
    ''' are logged and rethrown.
    ''' </summary>
    Public Function CertificatePrintingDownload(ByVal strFiles As String(), ByVal printWithDuplicate As Boolean) As String
        Try
            Dim tmpPath As String = Path.GetTempPath()
            Dim sFolder = New WelmeriaPDFGenerate().CombineMultiplePDFsToTemp(strFiles.ToArray(), tmpPath, printWithDuplicate)
            Return sFolder
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Ger Place holder Values 
    ''' </summary>
    Public Function GetContractPlaceHolderValues() As DataTable
        Dim table As DataTable
        Dim BLAdo As New DLADOConnection
        ' When the connection cannot be opened, an empty table with no columns is returned rather
        ' than an exception.
        If BLAdo.OpenConnection Then
            Dim selectCommand As String = ""
            selectCommand = String.Format("select * from [PI_vwContractColumns]")
            Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(selectCommand, BLAdo.m_dbConnection)
            cmd.CommandType = CommandType.Text

            ' An output parameter is attached to the command even though the query text names no
            ' parameter.
            Dim paramIsDelete As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter()
            paramIsDelete.ParameterName = "@isDeleted"
            paramIsDelete.Direction = ParameterDirection.Output
            paramIsDelete.DbType = DbType.Boolean

            cmd.Parameters.Add(paramIsDelete)
            table = BLAdo.ExecuteCommand(cmd)
        Else
            table = New DataTable
        End If
        Return table
    End Function

#End Region


End Class
