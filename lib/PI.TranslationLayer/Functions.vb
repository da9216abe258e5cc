Namespace PI.TranslationLayer

    Public NotInheritable Class Functions

        Private Sub New()
        End Sub

        ''' <summary>
        ''' How a list filter compares its column with the value. Filters stored in the database
        ''' hold these numbers; 0 is no condition.
        ''' </summary>
        Public Enum enmFilterConditions
            Contains = 1
            StartsWith = 2
            EndsWith = 3
            Exact = 4
            NotEquals = 5
            Equals = 6
            GreaterThen = 7
            LessThen = 8
            Between = 9
            FormulaSql = 10
        End Enum

    End Class

End Namespace
