Namespace WELMERIA.MSWord

    ''' <summary>
    ''' One placeholder of a Word template, as PI.WordReport.SPFT.Report fills it. Name is the exact
    ''' text to look for in the document, delimiters included (for example "[#CustomerName#]").
    ''' Text replaces it; when IsTable is set and Table holds a DataTable, the placeholder's
    ''' paragraph is replaced by that table instead. StyleName names a style of the template: the
    ''' table style for a table, the character style for text. A style the template lacks is
    ''' ignored.
    ''' </summary>
    <Serializable>
    Public Class PlaceholdersParam
        Public Property Name As String
        Public Property Text As String
        Public Property Table As System.Data.DataTable
        Public Property IsTable As Boolean
        Public Property StyleName As String
    End Class

End Namespace
