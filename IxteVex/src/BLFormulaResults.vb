' Computes a formula from per-parameter values, compares the result against a question's
' configured rule, and stores results as a header row plus one detail row per parameter. The flow
' starts in GetDynamicAnswer, which loads the question's rule and may replace earlier results
' through DeleteFormulaResults before calling InsertFormulaResults. It then recomputes through
' CalculateFormula and picks the positive or negative follow-up configuration, which it returns.
' CalculateFormula builds an expression string from the formula's configured pieces. Evaluate and
' the string overload of EvaluateFormulaResult run such strings as DataColumn expressions. Because
' those expressions read "." as the decimal point, every number that is spliced in has its commas
' replaced by dots first.
Imports BralaVex
Imports WELMERIA.Utilities.Logger
Imports System.ServiceModel
Imports System.Runtime.Serialization
<DataContract()> _
Public Class BLFormulaResults
    Inherits BaseBusiness

    Private _dbID As Long
    Private _dbID_PI_FormulaHeader As Long
    Private _dbID_PI_FormulaDetails As Long
    Private _dbID_PI_FormulaResultsHeader As Long
    Private _dbResultValue As Decimal
    Private _dbFormulaValue As Decimal
    Private _dbCreatorUserID As Integer
    Private _dbCreationDate As DateTime
    Private _dbModifierUserID As Integer?
    Private _dbModifiedDate As DateTime?
    Private _dbID_PI_FormulaResultsDetails As Long

    Private Shared FormulaResult As Decimal

    ''' <summary>
    ''' Every field starts at its type's maximum value instead of zero, and the nullable modifier
    ''' fields start with a value rather than Nothing.
    ''' </summary>
    Public Sub New()

        _dbID = Long.MaxValue
        _dbID_PI_FormulaHeader = Long.MaxValue
        _dbID_PI_FormulaDetails = Long.MaxValue
        _dbID_PI_FormulaResultsHeader = Long.MaxValue
        _dbResultValue = Decimal.MaxValue
        _dbFormulaValue = Decimal.MaxValue
        _dbCreatorUserID = Integer.MaxValue
        _dbCreationDate = Date.MaxValue
        _dbModifierUserID = Integer.MaxValue
        _dbModifiedDate = Date.MaxValue
        _dbID_PI_FormulaResultsDetails = Long.MaxValue

    End Sub

    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbID_PI_FormulaHeader() As Long
        Get
            Return _dbID_PI_FormulaHeader
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaHeader = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbID_PI_FormulaDetails() As Long
        Get
            Return _dbID_PI_FormulaDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaDetails = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbID_PI_FormulaResultsHeader() As Long
        Get
            Return _dbID_PI_FormulaResultsHeader
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaResultsHeader = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbResultValue() As Decimal
        Get
            Return _dbResultValue
        End Get
        Set(ByVal value As Decimal)
            _dbResultValue = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbFormulaValue() As Decimal
        Get
            Return _dbFormulaValue
        End Get
        Set(ByVal value As Decimal)
            _dbFormulaValue = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserID() As Integer
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierUserID() As Integer?
        Get
            Return _dbModifierUserID
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserID = value
        End Set
    End Property

    <DataMember()> _
        Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbID_PI_FormulaResultsDetails() As Long
        Get
            Return _dbID_PI_FormulaResultsDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaResultsDetails = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the new header id, or whatever non-positive id the insert gave back, in which case
    ''' no detail rows are written.
    ''' </summary>
    Public Function InsertFormulaResults(formulaParameterValues As List(Of FormulaParameterValues), formulaId As Long, ByVal userId As Integer) As Long
        Dim formulaResultsHeaderId As Long
        Dim formulaResultsHeader As New PI_FormulaResultsHeader
        Dim formulaResultsDetail As New List(Of PI_FormulaResultsDetail)
        Dim lstFormulaResults As New List(Of BLFormulaResults)
        Dim dlFormulaResultsHeader As New DLFormulaResults
        Dim formulaResultsDetailsDL As New DLFormulaResultsDetails

        Try
            formulaResultsHeader = BuildFormulaResultsHeader(formulaParameterValues, formulaId, userId)
            formulaResultsHeaderId = dlFormulaResultsHeader.InsertFormulaResultsHeader(formulaResultsHeader)
            If formulaResultsHeaderId > 0 Then
                ' One detail per supplied parameter value, whose ParameterKey becomes the formula
                ' detail id and whose value is stored as given, without the rounding applied to
                ' the header's result.
                formulaResultsDetail = formulaParameterValues.Select(Function(a) New PI_FormulaResultsDetail() With {.ID_PI_FormulaResultsHeader = formulaResultsHeaderId, .ID_PI_FormulaDetails = a.ParameterKey, .FormulaValue = a.ParameterValue, .CreatorUserID = userId, .CreationDate = GetCurrentDateTime()}).ToList
                formulaResultsDetailsDL.InsertFormulaResultsDetails(formulaResultsDetail)
            End If
            Return formulaResultsHeaderId
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function InsertFormulaResult(lstformulaResults As BLFormulaResults) As Integer

        Dim formulaResultsHeader As New PI_FormulaResultsHeader
        Dim dlFormulaResultsHeader As New DLFormulaResults
        Dim formulaResultsDetailsDL As New DLFormulaResultsDetails
        MapToLinqEntity(lstformulaResults, formulaResultsHeader)
        ' A positive dbID updates the existing header and returns that same id converted to
        ' Integer.
        If lstformulaResults.dbID > 0 Then
            dlFormulaResultsHeader.UpdateFormulaResultsHeader(formulaResultsHeader)
            Return CInt(lstformulaResults.dbID)
        Else
            dlFormulaResultsHeader.InsertFormulaResultsHeader(formulaResultsHeader)
        End If
        ' After an insert, the id returned is the highest header id for the same formula, read
        ' back after the write, not a value returned by the insert.
        Return DLFormulaResults.Getdata().
            Where(Function(a) a.ID_PI_FormulaHeader = formulaResultsHeader.ID_PI_FormulaHeader).
           OrderByDescending(Function(a) a.ID).Select(Function(a) a.ID).FirstOrDefault
    End Function


    ''' <summary>
    ''' Finds the first checklist execution detail pointing at this results header (0 when none
    ''' does) and removes it before the header itself. It reports True whenever no exception
    ''' escapes.
    ''' </summary>
    Public Function DeleteFormulaResults(ByVal p_FormulaResultsId As Long) As Boolean
        Dim execDetailsID As Long = DLCheckListExecutionDetails.Getdata().
                                           Where(Function(a) a.ID_PI_FormulaResultsHeader = p_FormulaResultsId).
                                           Select(Function(a) a.ID).FirstOrDefault
        Dim formulaResultsDetailsID As Long = 0
        DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(execDetailsID, formulaResultsDetailsID)

        DLFormulaResults.DeleteFormulaResult(p_FormulaResultsId)
        Return True
    End Function

    ''' <summary>
    ''' Builds, but does not save, a header for the formula, stamped with the user and current time.
    ''' Its ResultValue comes from CalculateFormula over the given parameter values.
    ''' </summary>
    Private Function BuildFormulaResultsHeader(parameterValues As List(Of FormulaParameterValues), FormulaId As Long, userId As Integer, Optional formulaResultId As Long = 0) As PI_FormulaResultsHeader
        Dim formulaResultsHeader As PI_FormulaResultsHeader
        Dim configDetailsBL As New BLFormulaConfigDetails
        Dim lstFormulaConfigDetails As New List(Of BLFormulaConfigDetails)
        Dim formulaResultsDL As New DLFormulaResults
        Try
            lstFormulaConfigDetails = configDetailsBL.GetFormulaDetails(FormulaId)
            Dim lstFormulaResult As New List(Of PI_FormulaResultsHeader)
            Dim newResultHeader As New PI_FormulaResultsHeader
            Dim _resultValue = CalculateFormula(parameterValues, FormulaId)

            formulaResultsHeader = (New PI_FormulaResultsHeader() With {
                    .CreationDate = GetCurrentDateTime(),
                    .CreatorUserID = userId,
                    .ID_PI_FormulaHeader = FormulaId,
                    .ResultValue = _resultValue})
        Catch ex As Exception
            Throw ex
        End Try
        Return formulaResultsHeader
    End Function

    ''' <summary>
    ''' Concatenates the formula's configured pieces in the order GetFormulaDetails returns them and
    ''' evaluates the text. For example, a "D" piece with dbID 5, another kind of piece with value
    ''' "*" and an "S" piece with value "2,5", given a parameter with key 5 and value 4, yield
    ''' "4*2.5", which gives 10.
    ''' </summary>
    Private Function CalculateFormula(parameterValues As List(Of FormulaParameterValues), formulaId As Long) As Decimal
        Dim lstFormulaConfigDetails As New List(Of BLFormulaConfigDetails)
        Dim configDetailsBL As New BLFormulaConfigDetails
        Dim datasource As DataTable
        Dim formula As String = String.Empty
        Dim calculatedResult As Decimal
        Try

            lstFormulaConfigDetails = configDetailsBL.GetFormulaDetails(formulaId)
            For Each formulaConfigDetails As BLFormulaConfigDetails In lstFormulaConfigDetails
                Dim ConfigDetailsID = formulaConfigDetails.dbID
                Dim formulapar As Object = String.Empty
                If (formulaConfigDetails.dbExpressions = "D") Then
                    ' A "D" piece takes the caller's value whose ParameterKey equals the piece's
                    ' dbID. If no value matches, FirstOrDefault gives 0, so "0" is spliced in.
                    formulapar = parameterValues.Where(Function(a) a.ParameterKey = ConfigDetailsID).Select(Function(a) a.ParameterValue).FirstOrDefault
                    formulapar = formulapar.ToString().Replace(",", ".")
                ElseIf (formulaConfigDetails.dbExpressions = "S") Then
                    ' An "S" piece is a stored number, normalised to a dot decimal separator.
                    formulapar = formulaConfigDetails.dbValue.Replace(",", ".")
                Else
                    ' Any other kind of piece is appended exactly as stored, with no comma
                    ' replacement.
                    formulapar = formulaConfigDetails.dbValue
                End If
                formula = formula & formulapar
            Next

            ' Math.Round defaults to rounding half to even, so 2.0005 becomes 2.000 and 2.0015
            ' becomes 2.002.
            calculatedResult = Math.Round(Evaluate(formula), 3)

        Catch ex As Exception
            Throw ex

        End Try
        Return calculatedResult
    End Function

    ''' <summary>
    ''' The expression is set as a computed column, and adding a row makes DataTable evaluate it.
    ''' The computed value is read back as text and parsed with the current culture. Any error in
    ''' the expression or the parse propagates to the caller.
    ''' </summary>
    Public Function Evaluate(ByVal expression As String) As Decimal
        Try
            Dim loDataTable As New DataTable()
            loDataTable.Columns.Add("expression", String.Empty.[GetType](), expression)
            Dim loRow As DataRow = loDataTable.NewRow()
            loDataTable.Rows.Add(loRow)
            Return Decimal.Parse(CStr(loRow("expression")))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same evaluation trick as Evaluate, but the expression must produce "True" or "False" for
    ''' Boolean.Parse to succeed.
    ''' </summary>
    Public Function EvaluateFormulaResult(ByVal expression As String) As Boolean
        Try
            Dim loDataTable As New DataTable()
            loDataTable.Columns.Add("expression", String.Empty.[GetType](), expression)
            Dim loRow As DataRow = loDataTable.NewRow()
            loDataTable.Rows.Add(loRow)
            Return Boolean.Parse(CStr(loRow("expression")))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetFormulaResultHeader(ByVal FormulaResultHeaderId As Long) As List(Of BLFormulaResults)
        Dim iqFormulaResultHeader = New DLFormulaResults().GetFormulaResultHeader(FormulaResultHeaderId)
        Return GetData(iqFormulaResultHeader).ToList
    End Function

    ''' <summary>
    ''' Projects header rows into business objects while still a query, so nothing runs until the
    ''' caller enumerates it. The formula details, results header and results details id members are
    ''' not filled by this projection.
    ''' </summary>
    Private Function GetData(iqFormulaResult As IQueryable(Of PI_FormulaResultsHeader)) As IQueryable(Of BLFormulaResults)
        Return iqFormulaResult.Select(Function(a) New BLFormulaResults() With {
                                        .dbID = a.ID,
                                        .dbID_PI_FormulaHeader = a.ID_PI_FormulaHeader,
                                        .dbResultValue = a.ResultValue,
                                        .dbCreatorUserID = a.CreatorUserID,
                                        .dbCreationDate = a.CreationDate,
                                        .dbModifierUserID = a.ModifierUserID,
                                        .dbModifiedDate = a.ModifiedDate})
    End Function

    ''' <summary>
    ''' Builds a comparison string and evaluates it. For example, a result of 7.5 with "Between" 5
    ''' and 10 gives "7.5&gt;=5 And 7.5&lt;=10", which is True. With "&gt;=" and 8, it gives
    ''' "7.5&gt;=8", which is False.
    ''' </summary>
    Public Function EvaluateFormulaResult(formulaParameters As BLFormulaParameters, ByVal formulaResult As Decimal) As Boolean
        Dim result As Boolean
        ' Decimal.ToString follows the current culture, so a comma separator is turned into a dot
        ' before splicing.
        Dim fresult As String = formulaResult.ToString().Replace(",", ".")
        Dim formulaValueFrom As String = formulaParameters.CompareValueFrom.ToString().Replace(",", ".")
        Dim formulaValueTo As String = formulaParameters.CompareValueTo.ToString().Replace(",", ".")
        Dim formulaResultCheck As String
        If formulaParameters.Expression = "Between" Then
            formulaResultCheck = fresult & ">=" & formulaValueFrom & " And " & fresult & "<=" & formulaValueTo
            result = EvaluateFormulaResult(formulaResultCheck)
        Else
            formulaResultCheck = fresult & GetComparisonOperator(formulaParameters.Expression) & formulaValueFrom
            result = EvaluateFormulaResult(formulaResultCheck)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Accepts only the six operators listed, after trimming surrounding spaces. Nothing is treated
    ''' as empty, so it throws like any other unsupported text.
    ''' </summary>
    Private Shared Function GetComparisonOperator(ByVal expression As String) As String
        Dim comparisonOperator As String = If(expression, String.Empty).Trim()
        Select Case comparisonOperator
            Case "=", "<>", "<", ">", "<=", ">="
                Return comparisonOperator
            Case Else
                Throw New ArgumentException("Unsupported comparison operator.", "expression")
        End Select
    End Function

    ''' <summary>
    ''' Evaluates the first parameter set and returns the configuration to follow for a positive or
    ''' negative outcome. The computed value is passed out through formulaResultValue and, when
    ''' saving, the execution id through checklistExecutionId. Any exception is logged and Nothing
    ''' is returned, although the ByRef outputs may already have been assigned by then.
    ''' </summary>
    Public Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
        Dim formulaResultsHeaderId As Long
        Dim resultAnswerConfig As New BLCheckListConfig
        Dim rulesConfig As New BLCheckListConfig
        Try
            Dim parameterSet As BLFormulaParameters = formulaParameters.FirstOrDefault
            ' Comparing a Long with Nothing compares it with 0, so this branch runs only for a
            ' non-zero question id.
            If parameterSet.QuestionID <> Nothing Then
                resultAnswerConfig = resultAnswerConfig.GetChecklistConfigurationData(parameterSet.QuestionID)
                parameterSet.Expression = resultAnswerConfig.dbExpression
                parameterSet.CompareValueFrom = resultAnswerConfig.dbCompareValueFrom.Value
                ' Without a configured upper bound, CompareValueTo keeps whatever the caller sent.
                If resultAnswerConfig.dbCompareValueTo IsNot Nothing Then
                    parameterSet.CompareValueTo = resultAnswerConfig.dbCompareValueTo.Value
                End If

                parameterSet.FormulaID = resultAnswerConfig.dbID_PI_FormulaHeader.Value
            End If
            If Save Then
                If parameterSet.ExecutionDetailsId <> Nothing Then
                    Dim formulaResultsId As Long?
                    Using db As New BrareVio
                        ' FirstOrDefault gives Nothing when no execution detail has this id, so
                        ' nothing is deleted in that case.
                        formulaResultsId = db.PI_ChecklistExecutionDetails.
                                        Where(Function(a) a.ID = parameterSet.ExecutionDetailsId).
                                        Select(Function(a) a.ID_PI_FormulaResultsHeader).FirstOrDefault()
                    End Using
                    If formulaResultsId.HasValue Then
                        DeleteFormulaResults(formulaResultsId.Value)
                    End If
                End If
                ' The insert computes the formula once for the header's stored result, and the
                ' line after computes it again for the comparison. When Save is False, the header
                ' id stays 0.
                formulaResultsHeaderId = InsertFormulaResults(formulaParameterValues, parameterSet.FormulaID, userId)
            End If
            Dim result As Decimal = CalculateFormula(formulaParameterValues, parameterSet.FormulaID)
            formulaResultValue = result
            If EvaluateFormulaResult(parameterSet, result) Then
                ' The positive and negative follow-up ids are read from the question's
                ' configuration loaded above.
                rulesConfig = rulesConfig.GetChecklistConfigurationData(resultAnswerConfig.dbID_PI_ChecklistConfiguration_Positive.Value)
            Else
                rulesConfig = rulesConfig.GetChecklistConfigurationData(resultAnswerConfig.dbID_PI_ChecklistConfiguration_Negative.Value)
            End If
            If Save Then
                Dim ecBL As New BLCheckListExecution

                Dim ID As Long = 0
                BLAgendamentor.UpdateStatusPI_IPad(parameterSet.ScheduleId)
                ' The header id saved with the execution is the one inserted above. Its location
                ' comes from the first parameter set.
                Dim executionDetailsId As Long = ecBL.SaveExecution(parameterSet.ScheduleId, userId, rulesConfig.dbID, 0.0, "", 0, "", formulaResultsHeaderId, ID, "",
                                             parameterSet.Longitude, parameterSet.Latitude, 0, 0, 0, "", 0, True, 0, "", 0, False, False, "", 0, "", "", 0, Nothing)
                rulesConfig.dbID_ChecklistExecutionDetails = executionDetailsId
                rulesConfig.dbID_PI_FormulaResultsHeader = formulaResultsHeaderId
                ' Both the formula result update and the read of the parent execution id require a
                ' positive execution detail id.
                If executionDetailsId > 0 Then
                    'Update a line in PI_ChecklistExecutionDetails table with the formulaResult, so we can use to update table PI_ChecklistConfiguration.
                    SaveFormulaResultInChecklistExecutionDetails(result, executionDetailsId, formulaResultsHeaderId)
                End If
                If executionDetailsId > 0 Then
                    Using db As New BrareVio
                        checklistExecutionId = (From a In db.PI_ChecklistExecutionDetails Where a.ID = executionDetailsId Select a.ID_PI_ChecklistExecution).FirstOrDefault()
                    End Using
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try

        Return rulesConfig
    End Function

    ''' <summary>
    ''' Delegates the write of the rounded result and header id onto the given execution detail, and
    ''' returns the data layer's outcome unchanged.
    ''' </summary>
    Private Function SaveFormulaResultInChecklistExecutionDetails(resultValue As Decimal, id As Long, formulaResultHeaderID As Long) As Boolean
        Dim formulaParameters As New PI_ChecklistExecutionDetail()
        Dim result = New DLCheckListExecutionDetails().UpdateChecklistExecutionDetailsForFormulaResult(id, resultValue, formulaResultHeaderID)
        Return result
    End Function


End Class
