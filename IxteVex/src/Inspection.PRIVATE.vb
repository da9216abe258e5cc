#Region "Imports"

Imports System.Web
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports BralaVex.Classes
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Data.Common
Imports PI.Utilities

#End Region

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

    ''' <summary>
    ''' Selects which postal codes ValidatePostalCode checks. All (also named AllPostalCode) is 0,
    ''' the default for an unassigned variable of this type, so an unset choice means All.
    ''' </summary>
    Public Enum PostalCodeValidation
        All = 0
        AllPostalCode = All
        ObjectPostalCode = 1
        InvoicePostalCode = 2
    End Enum

End Class
