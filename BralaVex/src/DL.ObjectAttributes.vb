Imports System.Data.Linq.SqlClient
Public Class DLObjectAttributes : Inherits BaseData


    'OBJECT ATTRIBUTES

    Public Function GetObjectAttributesByObjectID(ByVal ObjectID As Long) As IQueryable(Of PI_ObjectAttribute)
        ' Returns a deferred query; nothing runs until it is enumerated, and ObjectID is
        ' matched against the establishment key.
        Return From a In DataContext.PI_ObjectAttributes Where a.ID_PI_Establishment = ObjectID Select a
    End Function


    Public Function InsertObjectAttributes(ByVal objdata As PI_ObjectAttribute) As Long
        Dim dtx As BrareVio = DataContext

        dtx.PI_ObjectAttributes.InsertOnSubmit(objdata)
        dtx.SubmitChanges()
        ' ID is read after SubmitChanges so any value the database assigns on insert is
        ' returned.
        Return objdata.ID
    End Function

    Public Function UpdateObjectAttributes(ByVal objData As PI_ObjectAttribute) As Long

        Dim dtx As BrareVio = DataContext

        ' Requires an existing attribute row for this establishment; only the first matching
        ' row is updated.
        Dim objCurrent As PI_ObjectAttribute = GetObjectAttributesByObjectID(objData.ID_PI_Establishment.Value).FirstOrDefault


        ' The key and creation fields are copied from the stored row so Attach sees no change
        ' in them and the update keeps the original creator and date.
        objData.ID = objCurrent.ID
        objData.CreatedDate = objCurrent.CreatedDate
        objData.CreatedUserId = objCurrent.CreatedUserId

        ' Attach compares objData with objCurrent as the original values, so only members that
        ' differ are written by SubmitChanges.
        dtx.PI_ObjectAttributes.Attach(objData, objCurrent)
        dtx.SubmitChanges()
        Return objData.ID
    End Function

    Public Shared Function GetAttributeTypeBrand(ByVal brandId As Long) As IQueryable(Of PI_ObjectBrand)
        Return From a In DataContext.PI_ObjectBrands Where a.ID = brandId Select a
    End Function
    Public Shared Function GetAttributeTypeModel(ByVal modelId As Long) As IQueryable(Of PI_ObjectModel)
        Return From a In DataContext.PI_ObjectModels Where a.ID = modelId Select a
    End Function
    Public Shared Function DeleteBrand(ByVal brandId As Long) As String
        Try
            Dim dtx As BrareVio = DataContext
            ' brandId must exist; Nothing here would be passed on to DeleteOnSubmit.
            Dim brandObj As PI_ObjectBrand = (From a In dtx.PI_ObjectBrands Where a.ID = brandId Select a).FirstOrDefault
            dtx.PI_ObjectBrands.DeleteOnSubmit(brandObj)

            dtx.SubmitChanges()
            ' The deleted entity still holds its values after SubmitChanges, so its ID can be
            ' returned.
            Return CStr(brandObj.ID)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function DeleteModel(ByVal modelId As Long) As String
        Try
            Dim dtx As BrareVio = DataContext
            ' modelId must exist; Nothing here would be passed on to DeleteOnSubmit.
            Dim modelObj As PI_ObjectModel = (From a In dtx.PI_ObjectModels Where a.ID = modelId Select a).FirstOrDefault
            dtx.PI_ObjectModels.DeleteOnSubmit(modelObj)

            dtx.SubmitChanges()
            Return CStr(modelObj.ID)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function checkDependencyForBrand(ByVal brandId As Long) As Long

        ' A count above zero means attributes still use this brand.
        Dim query = From a In DataContext.PI_ObjectAttributes Where a.ID_PI_ObjectBrand = brandId Select a
        Return query.Count
    End Function

    Public Shared Function checkDependencyForModel(ByVal modelId As Long) As Long

        ' A count above zero means attributes still use this model.
        Dim query = From a In DataContext.PI_ObjectAttributes Where a.ID_PI_ObjectModel = modelId Select a

        Return query.Count
    End Function

    Public Shared Function GetAllAttributeTypeForBrand() As IQueryable(Of PI_ObjectBrand)
        ' Sorting by Description is done in the database query.
        Return From a In DataContext.PI_ObjectBrands Select a Order By a.Description

    End Function
    Public Shared Function GetAllAttributeTypeForModel() As IQueryable(Of PI_ObjectModel)
        Return From a In DataContext.PI_ObjectModels Select a Order By a.Description

    End Function

    Public Shared Function CheckDuplicationForBrand(ByVal description As String, ByVal id As Integer) As Integer
        'NOTE: return count is greter than 0 then Test combination is duplicate, Id said to check update duplication, so need to check other id 
        If id = 0 Then
            'if id not given then new item being added
            Dim query = From a In DataContext.PI_ObjectBrands
                      Where a.Description = description Select a
            Return query.Count
        Else

            'id is given means operation of update so besides this id check for duplication

            Dim query = From a In DataContext.PI_ObjectBrands
                     Where a.Description = description And
                     a.ID <> id Select a
            Return query.Count
        End If
    End Function

    Public Shared Function CheckDuplicationForModel(ByVal description As String, ByVal id As Integer) As Integer
        'NOTE: return count is greter than 0 then Test combination is duplicate, Id said to check update duplication, so need to check other id 
        If id = 0 Then
            'if id not given then new item being added
            Dim query = From a In DataContext.PI_ObjectModels
                      Where a.Description = description Select a
            Return query.Count
        Else

            'id is given means operation of update so besides this id check for duplication

            Dim query = From a In DataContext.PI_ObjectModels
                     Where a.Description = description And
                     a.ID <> id Select a
            Return query.Count
        End If
    End Function
End Class
