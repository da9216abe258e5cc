''' <summary>
''' Kinds of inspection saving, as the type codes of Inspection.SaveInspectionDetail
''' (Inspection.QuickUpdationType) name them for the project object: a full inspection entered
''' on the portal is of an asset (the object keeps its own name, NIF and title); a project update
''' may cover several objects of one entity (their stored invoice address is kept).
''' </summary>
Public NotInheritable Class General
    Public Enum eInspectionType As Integer
        EntityMultiInspection = Inspection.QuickUpdationType.Project
        AssetInspection = Inspection.QuickUpdationType.All
    End Enum
End Class
