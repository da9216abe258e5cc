Namespace WELMERIA.Utilities

    ''' <summary>
    ''' The context of the current service call, kept for the thread that runs the call. A caller
    ''' creates a basic context when none exists, before any data layer call.
    ''' </summary>
    Public NotInheritable Class ServiceSession

        <ThreadStatic()> Private Shared _currentContext As ServiceSession

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property CurrentContext As ServiceSession
            Get
                Return _currentContext
            End Get
        End Property

        ''' <summary>Starts a new, empty context for this thread and returns it.</summary>
        Public Shared Function CreateNewBasicContext() As ServiceSession
            _currentContext = New ServiceSession()
            Return _currentContext
        End Function

    End Class

    Public NotInheritable Class PICommon

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Lookup types, numbered as BLLookupItems.LookupTypes: ProductEntity is the product
        ''' entity type lookup (ProductEntityType = 59).
        ''' </summary>
        Public Enum enmType
            ProductEntity = 59
        End Enum

    End Class

End Namespace
