' Stores and looks up PI_ObjectModel rows through the inherited DataContext, following the brand
' data layer, including the Brand-named methods that here act on models. UpdateBrand matches the
' stored row by Description and UpdateModelForInternalTables matches it by ID. Each keeps the
' stored creation date and user, then attaches the caller's object against the stored row so
' SubmitChanges writes only the differing columns.
Imports System.Data.Linq

Public Class DLObjectModel
    Inherits BaseData

#Region "Public Methods"

    Public Function GetModelValues(ByVal description As String) As IQueryable(Of PI_ObjectModel)
        Return (From a In DataContext.PI_ObjectModels Where a.Description = description Select a)
    End Function

    ''' <summary>
    ''' Counts models with exactly this Description, so zero means the description is unused.
    ''' </summary>
    Public Function CheckDuplicationForBrand(ByVal description As String) As Integer
        Return (From a In DataContext.PI_ObjectModels Where a.Description = description Select a).Count
    End Function


    Public Function InsertBrand(ByVal objectModel As PI_ObjectModel) As Long
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        dcontext.PI_ObjectModels.InsertOnSubmit(objectModel)
        dcontext.SubmitChanges()

        Return objectModel.ID
    End Function

    Public Function UpdateBrand(ByVal objectModel As PI_ObjectModel) As Long
        Dim objBrand As PI_ObjectModel
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        ' Matching is by Description, so the caller's ID is overwritten with the stored one. A
        ' Description with no stored row leaves objBrand Nothing, and the next line throws.
        objBrand = (From a In GetModelValues(objectModel.Description)).FirstOrDefault

        objectModel.ID = objBrand.ID
        objectModel.CreatedDate = objBrand.CreatedDate
        objectModel.CreatedUserId = objBrand.CreatedUserId
        dcontext.PI_ObjectModels.Attach(objectModel, objBrand)

        dcontext.SubmitChanges()

        Return objectModel.ID
    End Function

    Public Function InsertModelForInternalTables(ByVal objectModel As PI_ObjectModel) As Long
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        dcontext.PI_ObjectModels.InsertOnSubmit(objectModel)
        dcontext.SubmitChanges()

        Return objectModel.ID
    End Function

    Public Function UpdateModelForInternalTables(ByVal objectModel As PI_ObjectModel) As Long
        Dim objBrand As PI_ObjectModel
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        ' Here the caller's ID selects the row, so an unknown ID leaves objBrand Nothing and the
        ' assignments that follow throw.
        objBrand = GetModelValuesForInternalTables(objectModel.ID)

        objectModel.CreatedDate = objBrand.CreatedDate
        objectModel.CreatedUserId = objBrand.CreatedUserId
        dcontext.PI_ObjectModels.Attach(objectModel, objBrand)

        dcontext.SubmitChanges()

        Return objectModel.ID
    End Function


    Public Function GetModelValuesForInternalTables(ByVal id As Integer) As PI_ObjectModel
        Return (From a In DataContext.PI_ObjectModels Where a.ID = id Select a).FirstOrDefault
    End Function

#End Region
End Class
