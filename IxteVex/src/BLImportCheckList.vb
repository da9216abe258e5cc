' Imports a checklist from an Excel workbook into a list of BLCheckListConfig entries and writes a
' text log of rows it rejects or only partly imports. ConvertExcelintodatatable first calls
' GetData, which turns worksheet rows into a DataTable whose column names come from the header
' row, using GetValue to resolve shared strings. It then walks the rows in order as a Level →
' Question → Answer hierarchy. State carried between rows decides whether a row is accepted and
' which question it belongs to. Lookups against the data context turn text such as response types,
' scales and critical combinations into IDs.
Imports BralaVex
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
''' <summary>
''' Converts one spreadsheet file into checklist configuration entries; the only field is reused as
''' the entry under construction, so concurrent calls on one instance would interfere.
''' </summary>
Public Class BLImportCheckList
#Region "member"
    ''' <summary>
    ''' Holds the entry for the row currently being processed; it is replaced with a new object at
    ''' the top of each loop pass, before the row's type is checked.
    ''' </summary>
    Dim moChecklistConfiguration As BLCheckListConfig
#End Region
#Region "Methods"


    ''' <summary>
    ''' Builds the file path by plain concatenation, so strFilepath must end with a separator and
    ''' strFileExtn must include its dot. It returns the accepted rows in sheet order, or Nothing if
    ''' processing fails, and it reports the header column count through XLSheetCol.
    ''' </summary>
    Public Function ConvertExcelintodatatable(ByVal strFilepath As String, ByVal strFilename As String, ByVal strFileExtn As String, ByVal checklistValue As Integer, ByVal createdUserId As Integer, ByRef XLSheetCol As Integer) As List(Of BLCheckListConfig)
        Dim dt As New DataTable
        Dim strFullFilePath As String
        strFullFilePath = strFilepath & strFilename & strFileExtn
        ' GetData runs before the Try block, so a missing or unreadable workbook throws to the
        ' caller instead of being logged.
        dt = GetData(strFullFilePath)
        Dim strLogFile As String
        Dim ssw As System.IO.StreamWriter
        Dim dccontext As New BrareVio
        ' The log sits next to the workbook under the same base name; any earlier log is deleted
        ' so each import starts a fresh file.
        strLogFile = strFilepath & strFilename & ".txt"
        Dim lstChecklistConfiguration As List(Of BLCheckListConfig)
        If File.Exists(strLogFile) Then
            File.Delete(strLogFile)
            ssw = File.CreateText(strLogFile)
            ssw.WriteLine("ErrorLog Excel Importing")
            ssw.WriteLine("------------------------")
            ssw.WriteLine("File Name : " & strFilename & strFileExtn & " Row Count : " & Convert.ToString(dt.Rows.Count))
        Else
            ssw = File.CreateText(strLogFile)
            ssw.WriteLine("ErrorLog Excel Importing")
            ssw.WriteLine("------------------------")
            ssw.WriteLine("File Name : " & strFilename & strFileExtn & " Row Count : " & Convert.ToString(dt.Rows.Count))
            ssw.WriteLine("------------------------")
        End If
        Try
            Dim bParentvalue As Boolean = False
            Dim bChildvalue As Boolean = False
            Dim ParentId As Integer
            Dim CurrentId As Integer
            Dim RowiId As Integer = 0
            Dim QuestionId As Integer = 0
            CurrentId = checklistValue
            ' Seeds the running question counter with the first existing question ID for this
            ' service type; each accepted Question row adds one, e.g. an existing ID of 40 makes
            ' the first imported question 41. With no existing questions the counter starts at 0.
            Dim Qid = From s In dccontext.PI_ChecklistConfigurations Where s.ServiceTypeID_DormeVelMastServiceType = checklistValue AndAlso s.Type = "Q"c Select sQuestionID = s.ID
            If Qid.ToList.Count > 0 Then
                QuestionId = Qid.FirstOrDefault
            End If

            Dim iparentid As Integer = 0

            lstChecklistConfiguration = New List(Of BLCheckListConfig)

            ' lstBookmark records every bookmark seen on Answer rows and lstQuestions records each
            ' question's multiple-answer flag; together they drive the duplicate-bookmark check
            ' further down.
            Dim lstBookmark As New List(Of BookMark)
            Dim lstQuestions As New List(Of QuestionType)

            For Each dr As DataRow In dt.Rows
                Dim Type As String = Convert.ToString(dr("Type"))
                moChecklistConfiguration = New BLCheckListConfig
                ' Rows typed NA in any letter case are skipped completely and do not advance
                ' RowiId.
                If Type.ToUpper = "NA" Then
                Else


                    ' RowiId counts every non-NA row, including rows that are later rejected with
                    ' Continue For, so it tracks position among the processed rows and not
                    ' accepted entries.
                    RowiId = RowiId + 1
                    iparentid = 0
                    ' A Level opens a new group: it allows later questions and clears bChildvalue,
                    ' so answers placed directly under a Level with no question in between are
                    ' rejected. For example, a Level as the first processed row gets dbParentId 1.
                    If Type = "Level" Then
                        bChildvalue = False
                        bParentvalue = True
                        If RowiId = 0 Then
                            moChecklistConfiguration.dbParentId = Nothing
                        Else
                            moChecklistConfiguration.dbParentId = RowiId
                        End If
                        moChecklistConfiguration.dbDescription = Convert.ToString(dr("Description")).Trim()
                        moChecklistConfiguration.dbType = "L"
                    ElseIf Type = "Question" Then
                        ' A Question is accepted only after at least one Level has appeared in the
                        ' sheet; otherwise it is logged and dropped.
                        If bParentvalue Then
                            bChildvalue = True
                            moChecklistConfiguration.dbDescription = Convert.ToString(dr("Description")).Trim()
                            moChecklistConfiguration.dbType = "Q"
                            moChecklistConfiguration.dbParentId = RowiId
                            iparentid = RowiId + 1
                            QuestionId = QuestionId + 1
                            moChecklistConfiguration.dbID_PI_PassCutoffConfiguration = Nothing
                            ParentId = 1
                            Dim criticalCombination = Convert.ToString(dr("CriticalCombination")).Trim()
                            If criticalCombination IsNot Nothing AndAlso criticalCombination <> String.Empty Then
                                ' Matches the critical combination text case-insensitively;
                                ' FirstOrDefault yields 0 when nothing matches, and that case is
                                ' logged and stored as Nothing.
                                Dim ID As Integer = (From Masttypes In dccontext.PI_PassCutoffConfigurations
                                                    Where Masttypes.Description.ToUpper() = criticalCombination.ToUpper()
                                                    Select MasttypeID = Masttypes.ID).FirstOrDefault()
                                If ID > 0 Then
                                    moChecklistConfiguration.dbID_PI_PassCutoffConfiguration = ID
                                Else
                                    moChecklistConfiguration.dbID_PI_PassCutoffConfiguration = Nothing
                                    ssw.WriteLine("----------------")
                                    ssw.WriteLine("   Critical Combination Not Imported for this Question : " & Convert.ToString(dr("Description")).Trim() & "  Critical Combination : " & Convert.ToString(dr("CriticalCombination")))
                                    ssw.WriteLine("----------------")
                                End If
                            End If
                        Else
                            ' The rejected question is not counted, so QuestionId is unchanged and
                            ' later answers stay tied to the last accepted question.
                            ssw.WriteLine("----------------")
                            Dim iIndex As Integer = QuestionId + 1
                            ssw.WriteLine("   Question Not Imported : Description  " & Convert.ToString(dr("Description")).Trim() & "  Row index : " & Convert.ToString(iIndex))
                            ssw.WriteLine("----------------")
                            Continue For

                        End If
                    ElseIf Type = "Answer" Then
                        ' An Answer is accepted only when a Question has been accepted since the
                        ' most recent Level.
                        If bChildvalue Then
                            moChecklistConfiguration.dbDescription = Convert.ToString(dr("Description")).Trim()
                            moChecklistConfiguration.dbType = "A"
                            moChecklistConfiguration.dbParentId = iparentid
                            Dim criticalCombination = Convert.ToString(dr("CriticalCombination")).Trim()

                            If criticalCombination IsNot Nothing AndAlso criticalCombination <> String.Empty Then
                                Dim ID As Integer = (From Masttypes In dccontext.PI_PassCutoffConfigurations
                                                    Where Masttypes.Description.ToUpper() = criticalCombination.ToUpper()
                                                    Select MasttypeID = Masttypes.ID).FirstOrDefault()
                                If ID > 0 Then
                                    moChecklistConfiguration.dbID_PI_PassCutoffConfiguration = ID
                                Else
                                    moChecklistConfiguration.dbID_PI_PassCutoffConfiguration = Nothing
                                    ssw.WriteLine("----------------")
                                    ssw.WriteLine("   Critical Combination Not Imported for this Answer : " & Convert.ToString(dr("Description")).Trim() & "  Critical Combination : " & Convert.ToString(dr("CriticalCombination")))
                                    ssw.WriteLine("----------------")
                                End If
                            End If
                        Else
                            Dim iIndex As Integer = QuestionId + 1
                            ssw.WriteLine("        Answer Not Imported : Description  " & Convert.ToString(dr("Description")).Trim() & "  Row index : " & Convert.ToString(iIndex))
                            Continue For
                        End If
                    End If

                    ' The steps from here on apply to every accepted row, whatever its type; a
                    ' cell value of NA means the field is left unset.
                    moChecklistConfiguration.dbCreatorUserId = createdUserId
                    If Convert.ToString(dr("SpecificationText")).Trim() <> "NA" Then
                        moChecklistConfiguration.dbAlert = Convert.ToString(dr("SpecificationText")).Trim()
                    End If
                    If Convert.ToString(dr("DefaultDescription")).Trim() <> "NA" Then
                        moChecklistConfiguration.dbDefaultDesc = Convert.ToString(dr("DefaultDescription")).Trim()
                    End If
                    If Convert.ToString(dr("BookmarkText")).Trim() <> "NA" Then
                        If Type = "Answer" Then



                            ' Bookmarks are handled only on Answer rows. The answer's own
                            ' AllowMultipleResponses cell uses the same rule as the other flags:
                            ' TRUE in any case or 1 gives True, and anything else, including empty
                            ' or NA, gives False.
                            Dim bookmark As String = Convert.ToString(dr("BookmarkText")).Trim()
                            Dim MultipleResponse As String = Convert.ToString(dr("AllowMultipleResponses")).Trim()
                            Dim MultipleAnswer As Boolean
                            If MultipleResponse <> "" And MultipleResponse <> "NA" Then
                                If MultipleResponse.ToUpper = "TRUE" Or MultipleResponse = "1" Then
                                    MultipleAnswer = True
                                Else
                                    MultipleAnswer = False
                                End If
                            Else
                                MultipleAnswer = False
                            End If

                            Dim objBook As New BookMark
                            objBook.pog = bookmark
                            objBook.IsMultipleAnswer = MultipleAnswer
                            ' QuestionID is a String property, so the integer counter is converted
                            ' implicitly when stored and again when compared below.
                            objBook.QuestionID = QuestionId

                            If RowiId = 0 Then
                                moChecklistConfiguration.dbBookMarkname = bookmark
                            Else

                                ' Looks up the multiple-answer flag recorded for the answer's
                                ' question; if no record is found, FirstOrDefault gives False and
                                ' the stricter rule applies.
                                Dim IsMultiple = (From s In lstQuestions Where (s.QuestionID = QuestionId)).Select(Function(s) s.IsMultipleAnswer).FirstOrDefault()
                                If IsMultiple Then
                                    ' For multiple-answer questions a bookmark may repeat within
                                    ' the same question but not across questions. For example, X
                                    ' used by question 41 can be reused by another answer of 41,
                                    ' while an answer of 42 with X gets an empty bookmark and a
                                    ' log line.
                                    If lstBookmark.Any(Function(s) (s.QuestionID <> QuestionId AndAlso bookmark = s.pog)) Then
                                        ssw.WriteLine(bookmark & "  Book mark Not Configured becuase already exist")
                                        moChecklistConfiguration.dbBookMarkname = ""
                                    Else
                                        moChecklistConfiguration.dbBookMarkname = bookmark
                                    End If
                                Else
                                    ' For single-answer questions any earlier use of the same
                                    ' bookmark text, by any question, counts as a conflict.
                                    If lstBookmark.Any(Function(s) bookmark = s.pog) Then
                                        ssw.WriteLine(bookmark & "  Book mark Not Configured becuase already exist")
                                        moChecklistConfiguration.dbBookMarkname = ""
                                    Else
                                        moChecklistConfiguration.dbBookMarkname = bookmark
                                    End If
                                End If
                            End If
                            ' The bookmark is recorded even when it was rejected, so later rows
                            ' are still checked against it.
                            lstBookmark.Add(objBook)
                        End If
                    End If
                    If Convert.ToString(dr("ParentLevelName")).Trim() <> "NA" Then
                        moChecklistConfiguration.ParentLevel = Convert.ToString(dr("ParentLevelName")).Trim()
                    End If
                    Dim Terminate As String = Convert.ToString(dr("Terminate")).Trim()
                    Dim IsFreeText As String = Convert.ToString(dr("IsFreeText")).Trim()
                    Dim IsMandatory As String = Convert.ToString(dr("MandatoryQuestion")).Trim()
                    Dim IsCritical As String = Convert.ToString(dr("CriticalQuestion")).Trim()
                    Dim MultipleAnswerResponse As String = Convert.ToString(dr("AllowMultipleResponses")).Trim()
                    ' Each flag column uses the same rule: TRUE in any letter case or 1 means
                    ' True; NA, empty or any other text means False. For example, Yes gives False.
                    If Terminate <> "" And Terminate <> "NA" Then
                        If Terminate.ToUpper = "TRUE" Or Terminate = "1" Then
                            moChecklistConfiguration.dbTerminate = True
                        Else
                            moChecklistConfiguration.dbTerminate = False
                        End If
                    Else
                        moChecklistConfiguration.dbTerminate = False
                    End If
                    If IsFreeText <> "" And IsFreeText <> "NA" Then
                        If IsFreeText.ToUpper = "TRUE" Or IsFreeText = "1" Then
                            moChecklistConfiguration.dbIsFreeText = True
                        Else
                            moChecklistConfiguration.dbIsFreeText = False
                        End If
                    Else
                        moChecklistConfiguration.dbIsFreeText = False
                    End If
                    If IsMandatory <> "" And IsMandatory <> "NA" Then
                        If IsMandatory.ToUpper = "TRUE" Or IsMandatory = "1" Then
                            moChecklistConfiguration.dbIsMandatory = True
                        Else
                            moChecklistConfiguration.dbIsMandatory = False
                        End If
                    Else
                        moChecklistConfiguration.dbIsMandatory = False
                    End If
                    If IsCritical <> "" And IsCritical <> "NA" Then
                        If IsCritical.ToUpper = "TRUE" Or IsCritical = "1" Then
                            moChecklistConfiguration.dbIs_Critical = True
                        Else
                            moChecklistConfiguration.dbIs_Critical = False
                        End If
                    Else
                        moChecklistConfiguration.dbIs_Critical = False
                    End If
                    If MultipleAnswerResponse <> "" And MultipleAnswerResponse <> "NA" Then
                        If MultipleAnswerResponse.ToUpper = "TRUE" Or MultipleAnswerResponse = "1" Then
                            moChecklistConfiguration.dbMultipleAnswers = True
                        Else
                            moChecklistConfiguration.dbMultipleAnswers = False
                        End If
                    Else
                        moChecklistConfiguration.dbMultipleAnswers = False
                    End If
                    ' The question is recorded only after dbMultipleAnswers is set, so its
                    ' answers' bookmark check sees this row's AllowMultipleResponses value.
                    If Type = "Question" Then
                        lstQuestions.Add(New QuestionType With {.IsMultipleAnswer = moChecklistConfiguration.dbMultipleAnswers, .QuestionID = QuestionId})
                    End If

                    If Type = "Answer" Then
                        ' Response type and scale text are matched case-insensitively against
                        ' master tables. An unknown, empty or NA value leaves the field as Nothing
                        ' and writes a log line, but the answer is still imported.
                        Dim sScalevalue As String = Convert.ToString(dr("ScaleValue")).Trim()
                        Dim sResponseType As String = Convert.ToString(dr("ResponseType")).Trim()
                        If sResponseType.Length > 0 And sResponseType <> "NA" Then

                            Dim iTypeId As Integer = (From Masttypes In dccontext.PI_TblMastTypes
                                Where Masttypes.Description.ToUpper() = sResponseType.ToUpper()
                                Select Masttypes.TypeId).FirstOrDefault()
                            If iTypeId > 0 Then
                                moChecklistConfiguration.dbTypeID_PI_TblMastTypes = iTypeId

                            Else
                                Dim iIndex As Integer = QuestionId + 1
                                ssw.WriteLine("        Answer Please check the Tipo value you entered  : ResponseType  " & sResponseType & " ResponseType field skipped in the insertion Row index : " & Convert.ToString(iIndex))
                                moChecklistConfiguration.dbTypeID_PI_TblMastTypes = Nothing
                            End If
                        Else
                            moChecklistConfiguration.dbTypeID_PI_TblMastTypes = Nothing
                            Dim iIndex As Integer = QuestionId + 1
                            ssw.WriteLine("        Answer Tipo is Empty  : ResponseType  " & sResponseType & " ResponseType field skipped in the insertion Row index : " & Convert.ToString(iIndex))
                        End If
                        If sScalevalue.Length > 0 And sScalevalue <> "NA" Then
                            Dim iScaleid As Integer = (From Masttypes In dccontext.PI_TblMastScales
                               Where Masttypes.Description.ToUpper() = sScalevalue.ToUpper()
                                  Select Masttypes.ScaleId).FirstOrDefault()
                            If iScaleid > 0 Then

                                moChecklistConfiguration.dbScaleID_PI_tblMastScale = iScaleid
                            Else
                                Dim iIndex As Integer = QuestionId + 1
                                ssw.WriteLine("        Answer Please check the Scale value you entered  : ScaleValue  " & sScalevalue & " ScaleValue field skipped in the insertion  Row index : " & Convert.ToString(iIndex))
                                moChecklistConfiguration.dbScaleID_PI_tblMastScale = Nothing
                            End If
                        Else
                            Dim iIndex As Integer = QuestionId + 1
                            ssw.WriteLine("        Answer ScaleValue is Empty  : Scale  " & sScalevalue & " ScaleValue field skipped in the insertion  Row index : " & Convert.ToString(iIndex))
                            moChecklistConfiguration.dbScaleID_PI_tblMastScale = Nothing
                        End If
                    End If

                    moChecklistConfiguration.dbRiskFactorRequired = False
                    ' Every entry is tagged with the service type given by checklistValue.
                    moChecklistConfiguration.dbServiceTypeID_DormeVelMastServiceType = CurrentId
                    lstChecklistConfiguration.Add(moChecklistConfiguration)
                    iparentid = 1
                End If

            Next
            ' The log is closed before returning so its contents are written even on success.
            ssw.Flush()
            ssw.Close()
            ' Reports how many header columns GetData found, so the caller can check the sheet's
            ' layout.
            XLSheetCol = dt.Columns.Count
            Return lstChecklistConfiguration
        Catch ex As Exception
            ssw.WriteLine("")
            ssw.WriteLine("      Error in excel file  " & ex.Message())
            ssw.Flush()
            ssw.Close()
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Records a bookmark text (pog), its question and that answer's multiple-answer flag for the
    ''' duplicate check in ConvertExcelintodatatable.
    ''' </summary>
    Public Class BookMark
        Private _BookMark As String
        Private _isMultipleAnswer As Boolean
        Private _QuestionID As String
        Public Property pog() As String
            Get
                Return _BookMark
            End Get
            Set(ByVal value As String)
                _BookMark = value
            End Set
        End Property
        Public Property QuestionID() As String
            Get
                Return _QuestionID
            End Get
            Set(ByVal value As String)
                _QuestionID = value
            End Set
        End Property
        Public Property IsMultipleAnswer() As Boolean
            Get
                Return _isMultipleAnswer
            End Get
            Set(ByVal value As Boolean)
                _isMultipleAnswer = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Records whether a given question allows multiple answers, so that its answers' bookmarks can
    ''' be checked.
    ''' </summary>
    Public Class QuestionType
        Private _isMultipleAnswer As Boolean
        Private _QuestionID As String
        Public Property QuestionID() As String
            Get
                Return _QuestionID
            End Get
            Set(ByVal value As String)
                _QuestionID = value
            End Set
        End Property
        Public Property IsMultipleAnswer() As Boolean
            Get
                Return _isMultipleAnswer
            End Get
            Set(ByVal value As Boolean)
                _isMultipleAnswer = value
            End Set
        End Property

    End Class
#Region "GetdatafromExcel"
    ''' <summary>
    ''' Reads every worksheet into one DataTable: the first row of a sheet supplies column names and
    ''' later rows supply values. All sheets add their columns and rows to the same table.
    ''' </summary>
    Public Function GetData(ByVal strfilepath As String) As DataTable
        Dim dt As New DataTable

        ' The document is opened as editable, which needs write access to the file, although
        ' nothing is written.
        Using mySpreadSheet As SpreadsheetDocument = SpreadsheetDocument.Open(strfilepath, True)

            Dim mySheetsCol As List(Of SelectListItem) = New List(Of SelectListItem)
            Dim workbookPart As WorkbookPart = mySpreadSheet.WorkbookPart
            Dim theSheets As Workbook = mySpreadSheet.WorkbookPart.Workbook

            Dim worksheetPart As WorksheetPart = Nothing
            Dim desiredSheetName As String = String.Empty
            Dim sheetIndex As Integer = 0

            For Each sheetPart As DocumentFormat.OpenXml.Packaging.WorksheetPart In theSheets.WorkbookPart.WorksheetParts
                Dim workSheet As DocumentFormat.OpenXml.Spreadsheet.Worksheet = sheetPart.Worksheet
                ' Takes the sheet name by counting Sheet elements in step with the worksheet
                ' parts, then resolves the part again from that name below.
                desiredSheetName = workbookPart.Workbook.Descendants(Of Sheet).ElementAt(sheetIndex).Name


                For Each sheetDataItem As DocumentFormat.OpenXml.Spreadsheet.SheetData In workSheet.Elements(Of SheetData)()

                    'To Set sheet worksheetPart
                    If Not String.IsNullOrEmpty(desiredSheetName) Then
                        Dim mySheets As IEnumerable(Of Sheet) = workbookPart.Workbook.Descendants(Of Sheet)()
                        Dim mySheet As Sheet = mySheets.SingleOrDefault(Function(s) CType(s.Name, String) = desiredSheetName)
                        worksheetPart = workbookPart.GetPartById(mySheet.Id)
                    Else
                        worksheetPart = workbookPart.WorksheetParts.FirstOrDefault()
                    End If

                    Dim stringTablePart As DocumentFormat.OpenXml.Packaging.SharedStringTablePart = workbookPart.SharedStringTablePart
                    If worksheetPart Is Nothing = False Then
                        ' The last row's RowIndex sets how far to read, and the first row is
                        ' treated as the header.
                        Dim cells = worksheetPart.Worksheet.Descendants(Of Row)().LastOrDefault()
                        Dim columCell = worksheetPart.Worksheet.Descendants(Of Row)().FirstOrDefault()
                        If columCell IsNot Nothing Then
                            ' Header cells are taken in document order, so column positions follow
                            ' the order of the cell elements and not their cell references.
                            For Each cell As Cell In columCell.ChildElements
                                Dim columnName As String = GetValue(cell, stringTablePart)
                                dt.Columns.Add(columnName)
                            Next
                        End If
                        If cells IsNot Nothing Then
                            'RowIndex is the newly introduced property in 2.0 version of the DLL
                            Dim upperRange = cells.RowIndex.Value

                            ' Starts at index 2 because row 1 is the header; for example, a last
                            ' row index of 50 means indices 2 to 50 are examined. Each index is
                            ' searched for again among all rows.
                            For Value As Integer = 2 To upperRange
                                Dim currentValue As Integer = Value
                                Dim allColumnsAreEMpty As Boolean = True
                                Dim currentRow = worksheetPart.Worksheet.Descendants(Of Row)().Where(Function(r) currentValue = r.RowIndex.Value).FirstOrDefault()

                                Dim cellIndex As Integer = 0
                                Dim datarowToAdd As DataRow = dt.NewRow()
                                ' Indexes with no row element, such as blank rows Excel did not
                                ' save, are skipped without stopping the read.
                                If currentRow IsNot Nothing Then
                                    For Each cell As Cell In currentRow.ChildElements
                                        Dim columnvalue As String = GetValue(cell, stringTablePart)
                                        ' IsNullOrEmpty already covers the String.Empty test, so a
                                        ' row counts as non-empty once any cell has text.
                                        If (Not String.IsNullOrEmpty(columnvalue)) AndAlso (columnvalue <> String.Empty) Then
                                            allColumnsAreEMpty = False
                                        End If
                                        ' Values are placed by position, so a cell missing from
                                        ' the XML moves later values one column to the left.
                                        datarowToAdd.Item(cellIndex) = columnvalue
                                        cellIndex = cellIndex + 1
                                        ' Cells beyond the header width are ignored.
                                        If cellIndex = dt.Columns.Count Then Exit For
                                    Next

                                    ' The first row whose present cells are all empty ends reading
                                    ' for that sheet; rows after it are never imported.
                                    If allColumnsAreEMpty Then Exit For
                                    dt.Rows.Add(datarowToAdd)
                                    ' Each added row is committed at once so the table has no
                                    ' pending changes when it is returned.
                                    dt.AcceptChanges()
                                End If

                            Next
                        End If
                    End If
                Next
                sheetIndex = sheetIndex + 1
            Next

        End Using

        Return dt
    End Function
    ' GetValue function 
    ' Param: DocumentFormat.OpenXml.Spreadsheet.Cell, DocumentFormat.OpenXml.Packaging.SharedStringTablePart
    ' Return: string 
    ' Description: Get a cell value in string
    Public Shared Function GetValue(ByVal cell As DocumentFormat.OpenXml.Spreadsheet.Cell, ByVal stringTablePart As DocumentFormat.OpenXml.Packaging.SharedStringTablePart) As String
        ' A cell with no child elements has no stored value and yields Nothing, which callers
        ' converting with Convert.ToString see as an empty string.
        If cell.ChildElements.Count = 0 Then
            Return Nothing
        End If

        ' get the first child of the cell. The first child is the value of the cell.
        Dim value As String = cell.ElementAt(0).InnerText

        ' For a shared-string cell the stored text is an index into the shared string table, e.g.
        ' 3 returns the text of the fourth entry; other cells return their stored text unchanged.
        If cell.DataType IsNot Nothing AndAlso cell.DataType.Value = DocumentFormat.OpenXml.Spreadsheet.CellValues.SharedString Then
            value = stringTablePart.SharedStringTable.ChildElements(Integer.Parse(value)).InnerText
        End If

        Return value
    End Function
#End Region

#End Region

End Class
