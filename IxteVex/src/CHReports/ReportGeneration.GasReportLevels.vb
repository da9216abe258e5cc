' Builds a flat, ordered list of checklist headings and questions, with their answers and images,
' for one checklist execution, and turns that list into a gas PDF report. GeneratePDFGASReport
' walks the configuration tree from the top-level items for the execution's service type. It
' descends with GetNextLevel and passes each item and its depth to AddItemToList. The entries
' collected in the shared report-datasource field are then mapped to report types and handed to
' GasPDFReport. GetNewNextLevel is a variant walk that keeps only questions with executed answers
' and inserts their parent heading ahead of them.
Imports IxteVex.Utilities
Imports BralaVex
Imports PI.Utilities
Imports IxteVex.Common
Imports PI.Connector
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports System.IO
Imports System.Web
Imports SHLOK.Utilities
Imports PI.WordReport
Imports SHLOK.Web.Libraries
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports System.Data
Imports IxteVex.Contracts
Imports PI.TranslationLayer.Utilities
Imports IxteVex.CHUtilities

Namespace CHReports
    Partial Public Class ReportGeneration
        Inherits BaseBusiness

        ''' <summary>
        ''' This method return the report in pdf formate 
        ''' </summary>
        ''' <param name="executionID">Reports revolve around one particular execution, </param>
        ''' <param name="dsgasReport">Data source for the gas report, </param>
        ''' <returns>PDF file location </returns>
        ''' <remarks>Return Complete pdf file to Download from services</remarks>
        Public Function GeneratePDFGASReport(executionID As Integer, dsgasReport As DataSourceforGasReport) As String
            Try
                Using dbContext As New BrareVio
                ' Each report starts with a fresh list, and it is this list that is read back
                ' through ReportDatasourceList after the tree walk.
                _ReportDatasourceList = New List(Of ReportDatasource)
                Dim lstReportData As New List(Of Business.ReportDatasource)
                ' FirstOrDefault gives the type's default value instead of throwing when no
                ' execution has this ID.
                Dim serviceTypeID As Integer = (From a In dbContext.PI_ChecklistExecutions Where a.ID = executionID Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault
                ' Only root items (no ParentId) of this service type are taken, in SortOrder, so
                ' the report follows the configured outline.
                Dim lstSortedParent As List(Of PI_ChecklistConfiguration) = (From a In dbContext.PI_ChecklistConfigurations
                                                                             Where a.ServiceTypeID_DormeVelMastServiceType = serviceTypeID AndAlso a.ParentId Is Nothing
                                                                             Order By a.SortOrder
                                                                             ).ToList

                ' Root items are level 1. Each recursive call adds one to its own copy of the
                ' level, so children are 2 and grandchildren 3.
                Dim levelCount As Integer = 1
                For Each Item As PI_ChecklistConfiguration In lstSortedParent

                    ' Roots are added with an empty answer list, because answers are only fetched
                    ' for question items further down.
                    AddItemToList(Item, New List(Of ReportDatasourceAnswers), levelCount)
                    GetNextLevel(dbContext, executionID, Item.ID, levelCount)
                Next

                ' Entries flagged dbHideInReportGen are dropped. dbOrderId becomes the heading
                ' level, and a missing dbIs_Critical is treated as False.
                Dim pdfReport = New GasPDFReport(dsgasReport) With {.ReportDatasource = ReportDatasourceList.Where(Function(a) a.dbHideInReportGen = False).Select(Function(a) New ReportData With {.Description = a.dbLevelDescription, .AlternateDescription = a.dbAltDescription, .HeadingLevel = a.dbOrderId, .HideInReport = a.dbHideInReportGen, .IsCritical = If(a.dbIs_Critical Is Nothing, False, a.dbIs_Critical), .LevelType = a.dbLevelType, .Answers = CopyAnswerToReportDatasource(a.Answers)}).ToList}

                Return pdfReport.Create()
                End Using

            Catch ex As WebFaultException
                Throw ex
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing for a Nothing input and an empty list for an empty input. Otherwise it
        ''' maps each answer one to one and converts its images into a dictionary.
        ''' </summary>
        Public Function CopyAnswerToReportDatasource(answers As List(Of ReportDatasourceAnswers)) As List(Of ReportDataAnswers)
            Dim lstans As List(Of ReportDataAnswers)
            If answers IsNot Nothing Then
                lstans = answers.Select(Function(a) New ReportDataAnswers _
                                                    With {.Description = a.dbDescription,
                                                           .DynamicDescription = a.DynamicData,
                                           .IsExecuted = a.dbIsexecuted,
                                           .Observation = a.dbAnswerDescription, .FormulaDescription = a.dbFormulaDescription, .ColorCode = a.dbScaleColorCode,
                                                .IsFreeText = a.dbIsFreeText,
                                                .BookMark = a.dbBookMarkConfiq, .isDynamicAnswer = a.dbIsDynamicAnswer, .Scale = a.dbScale,
                                                .Images = CopyImagesToReportDatasource(a.LstExecutionImage), .FormulaResultValue = a.dbFormulaResultValue, .InspectionAssetID = a.dbID_PI_InspectionAssets}).ToList()

            Else
                Return Nothing
            End If

            Return lstans
        End Function
        ''' <summary>
        ''' Returns an empty dictionary when images is Nothing. Keys are the ID and image name
        ''' joined by an underscore, for example 7 and "a.jpg" give "7_a.jpg". Two images with the
        ''' same key make ToDictionary throw.
        ''' </summary>
        Private Function CopyImagesToReportDatasource(images As List(Of BLCheckListExeImages)) As Dictionary(Of String, String)
            Dim RetImage As New Dictionary(Of String, String)
            If Not IsNothing(images) Then
                ' Rebuilds the list as new objects with an empty observation text in place of a
                ' null or empty one, so the dictionary values are never Nothing.
                images = images.Select(Function(a) New BLCheckListExeImages With {.dbID = a.dbID, .dbImageName = a.dbImageName, .dbObservationText = IIf(String.IsNullOrEmpty(a.dbObservationText), "", a.dbObservationText)}).ToList
                RetImage = images.ToDictionary(Function(a) a.dbID & "_" & a.dbImageName, Function(b) b.dbObservationText)
            End If
            Return RetImage
        End Function

#Region "Document Properties To Show in Report"
        Public Property DocumentDetailsDatasourceList As List(Of PI.WordReport.DOCUMENTPRESENT)
            Get
                Return _DocumentDetailsDatasourceList
            End Get
            Set(value As List(Of PI.WordReport.DOCUMENTPRESENT))
                _DocumentDetailsDatasourceList = value
            End Set
        End Property

        Private Property ReportDatasourceList As List(Of Business.ReportDatasource)
            Get
                Return _ReportDatasourceList
            End Get
            Set(value As List(Of Business.ReportDatasource))
                _ReportDatasourceList = value
            End Set
        End Property

#End Region
        <Obsolete("This method not get answer by Configurable 'AnswerType' Like Confirm answer only or Not confirm answer only, Kindly Call Method 'GetNewNextLevel' instead of GetNextLevel")>
        Private Sub GetNextLevel(dbContext As BrareVio, ByVal executionID As Long, ByVal parentId As Long, ByVal levelCount As Integer)
            ' levelCount is ByVal, so the increment only affects this call and its children, and
            ' siblings share one level.
            levelCount = levelCount + 1

            Dim lstSortedParent As List(Of PI_ChecklistConfiguration) = (From a In dbContext.PI_ChecklistConfigurations Where
                                        a.ParentId = parentId Order By a.SortOrder).ToList

            For Each Item As PI_ChecklistConfiguration In lstSortedParent
                Dim anslist As New List(Of ReportDatasourceAnswers)

                If Item.Type = "Q" Then
                    ' Passing Nothing as the answer-type list means answers are fetched without
                    ' any answer-type filter.
                    anslist = GetAnswerDetails(dbContext, Item.ID, executionID, Nothing)

                End If

                ' The item is added before its children are walked, so the list is in depth-first
                ' pre-order: a heading comes first, then its contents.
                AddItemToList(Item, anslist, levelCount)

                ' A Nothing HasChild counts as False. Only level items ("L") are descended into.
                If (If(Item.HasChild, False) AndAlso Item.Type = "L") Then
                    GetNextLevel(dbContext, executionID, Item.ID, levelCount)
                End If

            Next
        End Sub

        Private Sub GetNewNextLevel(dbContext As BrareVio, ByVal executionID As Long, ByVal parentId As Long, ByVal levelCount As Integer, Optional lstAnswerType As List(Of Integer) = Nothing)
            ' Records the parent heading already added in this call. All children here share one
            ' parent, so that heading is added at most once per call.
            Dim lastParent As Long = 0
            levelCount = levelCount + 1
            Dim lstSortedParent As List(Of PI_ChecklistConfiguration) = (From a In dbContext.PI_ChecklistConfigurations Where
                                       a.ParentId = parentId Order By a.SortOrder).ToList

            For Each Item As PI_ChecklistConfiguration In lstSortedParent
                Dim anslist As New List(Of ReportDatasourceAnswers)
                If (If(Item.HasChild, False) AndAlso Item.Type = "L") Then
                    ' Sub-levels are walked before this call adds its own parent heading. As a
                    ' result, entries from a nested level can come ahead of that heading in the
                    ' list.
                    GetNewNextLevel(dbContext, executionID, Item.ID, levelCount, lstAnswerType)
                End If

                If Item.Type = "Q" Then
                    anslist = GetAnswerDetails(dbContext, Item.ID, executionID, lstAnswerType)

                End If

                ' A question is kept only when at least one of its answers is executed. Questions
                ' with no executed answer and their headings are left out.
                If Item.Type = "Q" And anslist IsNot Nothing AndAlso anslist.Exists(Function(e) e.dbIsexecuted) Then
                    If Item.ParentId.HasValue Then
                        Dim GetLevelOneParent = (From a In dbContext.PI_ChecklistConfigurations Where
                                      a.ID = Item.ParentId Order By a.SortOrder).FirstOrDefault
                        ' A nested level heading is placed one level above its questions. For
                        ' example, questions at level 3 get their heading at level 2.
                        If GetLevelOneParent.Type = "L" AndAlso GetLevelOneParent.ParentId.HasValue Then
                            If lastParent <> GetLevelOneParent.ID Then
                                lastParent = GetLevelOneParent.ID
                                AddItemToList(GetLevelOneParent, New List(Of ReportDatasourceAnswers), levelCount - 1)
                            End If
                        ElseIf lastParent <> GetLevelOneParent.ID Then
                            lastParent = GetLevelOneParent.ID
                            ' A parent that is not a nested level item, such as a root, is always
                            ' added at level 1.
                            AddItemToList(GetLevelOneParent, New List(Of ReportDatasourceAnswers), 1)
                        End If
                    End If

                    AddItemToList(Item, anslist, levelCount)
                End If

            Next
        End Sub
    End Class
End Namespace
