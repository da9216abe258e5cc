Namespace PI.WordReport

    ''' <summary>
    ''' Report format ids (the ReportFormat ids a schedule's client, service and product resolve to).
    ''' Null asks the business layer to take the schedule's own format.
    ''' </summary>
    Public Enum ReportFormatType
        Null = 0
        InspRptWordTemplate = 1
        InspRptPDFTemplate = 2
        InspRptExcelTemplate = 3
        NonviatRptPDFTemplate = 4
        NonviatRptExcelTemplate = 5
    End Enum

    ''' <summary>One checklist level (section, list or question) of a report, in report order.</summary>
    Public Class ReportData
        Public Property Description As String
        Public Property AlternateDescription As String
        ''' <summary>The depth of the level: 1 is a top section.</summary>
        Public Property HeadingLevel As Integer
        Public Property HideInReport As Boolean
        Public Property IsCritical As Boolean
        ''' <summary>"L" for a list (heading), "Q" for a question.</summary>
        Public Property LevelType As String
        Public Property Answers As List(Of ReportDataAnswers)
        Public Property isMultipleAnswers As Boolean
    End Class

    ''' <summary>One answer of a question.</summary>
    Public Class ReportDataAnswers
        Public Property Description As String
        ''' <summary>The observation table of the answer (one column per observation kind).</summary>
        Public Property DynamicDescription As DataTable
        Public Property IsExecuted As Boolean
        Public Property Observation As String
        Public Property FormulaDescription As String
        Public Property ColorCode As String
        Public Property IsFreeText As Boolean
        Public Property BookMark As String
        Public Property isDynamicAnswer As Boolean?
        Public Property Scale As Decimal?
        ''' <summary>Images of the answer: key "ID_ImageName", value the observation text.</summary>
        Public Property Images As Dictionary(Of String, String)
        Public Property FormulaResultValue As Decimal?
        Public Property InspectionAssetID As Long
    End Class

    ''' <summary>The client side of a PDF report.</summary>
    Public Class ClientDetails
        Public Property InspectionCode As String
        Public Property ClientId As Integer
        Public Property isMivoMexExists As Boolean
    End Class

    ''' <summary>A document of the inspection, listed with whether it was present.</summary>
    Public Class DOCUMENTPRESENT
        Public Property Description As String
        Public Property IsPresent As Boolean
    End Class

    ''' <summary>
    ''' The heading data of the gas inspection PDF: Fields are printed in order above the checklist,
    ''' Name as the label and Text as the value, or as a table when IsTable is set.
    ''' </summary>
    Public Class DataSourceforGasReport
        Public Property Title As String
        Public Property Fields As New List(Of WELMERIA.MSWord.PlaceholdersParam)
    End Class

End Namespace
