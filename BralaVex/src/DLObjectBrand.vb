' Stores and looks up PI_ObjectBrand rows through the inherited DataContext. There are two update
' paths: UpdateBrand finds the stored row by Description, and the InternalTables variant finds it
' by ID. Both copy the ID or creation fields from the stored row onto the caller's object. They
' then attach that object with the stored row as its original, so SubmitChanges updates only the
' changed columns and the creation data stays as first saved.
Imports System.Data.Linq

Public Class DLObjectBrand
    Inherits BaseData

#Region "Public Methods"

    Public Function GetBrandValues(ByVal description As String) As IQueryable(Of PI_ObjectBrand)
        Return (From a In DataContext.PI_ObjectBrands Where a.Description = description Select a)
    End Function

    ''' <summary>
    ''' Returns the number of brands whose Description equals the argument, so any value above zero
    ''' means the description is already taken.
    ''' </summary>
    Public Function CheckDuplicationForBrand(ByVal description As String) As Integer
        Return (From a In DataContext.PI_ObjectBrands Where a.Description = description Select a).Count
    End Function

    Public Function InsertBrand(ByVal objectBrand As PI_ObjectBrand) As Long
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        dcontext.PI_ObjectBrands.InsertOnSubmit(objectBrand)
        dcontext.SubmitChanges()

        ' The ID is read after SubmitChanges, so any value the database assigned on insert is what
        ' gets returned.
        Return objectBrand.ID
    End Function


    Public Function UpdateBrand(ByVal objectBrand As PI_ObjectBrand) As Long
        Dim objBrand As PI_ObjectBrand
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        ' A stored row with this Description must exist. With none, FirstOrDefault gives Nothing
        ' and the next line throws.
        objBrand = (From a In GetBrandValues(objectBrand.Description)).FirstOrDefault

        objectBrand.ID = objBrand.ID
        objectBrand.CreatedDate = objBrand.CreatedDate
        objectBrand.CreatedUserId = objBrand.CreatedUserId
        dcontext.PI_ObjectBrands.Attach(objectBrand, objBrand)

        dcontext.SubmitChanges()

        Return objectBrand.ID
    End Function

    Public Function InsertBrandForInternalTables(ByVal objectBrand As PI_ObjectBrand) As Long
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        dcontext.PI_ObjectBrands.InsertOnSubmit(objectBrand)
        dcontext.SubmitChanges()

        Return objectBrand.ID
    End Function


    Public Function UpdateBrandForInternalTables(ByVal objectBrand As PI_ObjectBrand) As Long
        Dim objBrand As PI_ObjectBrand
        Dim dcontext As BrareVio

        dcontext = Me.DataContext

        objBrand = GetBrandValuesForInternalTables(objectBrand.ID)

        objectBrand.CreatedDate = objBrand.CreatedDate
        objectBrand.CreatedUserId = objBrand.CreatedUserId
        dcontext.PI_ObjectBrands.Attach(objectBrand, objBrand)

        dcontext.SubmitChanges()

        Return objectBrand.ID
    End Function


    Public Function GetBrandValuesForInternalTables(ByVal id As Integer) As PI_ObjectBrand
        Return (From a In DataContext.PI_ObjectBrands Where a.ID = id Select a).FirstOrDefault
    End Function
#End Region


End Class
