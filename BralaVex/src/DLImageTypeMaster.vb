' Handles image type master rows through LINQ to SQL, using separate insert and update paths
' instead of one save method. Every method is Shared and goes through the inherited DataContext,
' so that member must itself be shared. Queries come back as deferred IQueryable values ordered by
' description. CheckDuplicationForImageType counts description clashes, which a caller can consult
' before inserting or updating.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports Data.System.Linq.DynamicQuery
Imports System.Linq
Public Class DLImageTypeMaster
    Inherits BaseData

#Region "Get"
    Public Shared Function GetAllImageType() As IQueryable(Of PI_TblImageTypeMaster)
        Return From a In DataContext.PI_TblImageTypeMasters Select a Order By a.Description
    End Function
#End Region

#Region "Insert"
    Public Shared Function InsertImageType(entityImageType As PI_TblImageTypeMaster) As Long
        Dim objDataContext As BrareVio = DataContext
        objDataContext.PI_TblImageTypeMasters.InsertOnSubmit(entityImageType)
        objDataContext.SubmitChanges()
        Return entityImageType.ImageTypeId
    End Function
#End Region

#Region "Update"
    Public Shared Function UpdateImageType(entityImageType As PI_TblImageTypeMaster) As Long
        Dim objDataContext As BrareVio = DataContext
        ' Loads the stored row to serve as the original, so Attach can compare it with the
        ' incoming entity and update only the changed columns.
        Dim objImageType = GetImageType(entityImageType.ImageTypeId).FirstOrDefault()
        objDataContext.PI_TblImageTypeMasters.Attach(entityImageType, objImageType)
        objDataContext.SubmitChanges()
        ' The ID comes from the stored row, which was looked up by the entity's own ID, so the two
        ' match.
        Return objImageType.ImageTypeId
    End Function
#End Region

#Region "GetImageType"
    Public Shared Function GetImageType(ImageTypeId As Long) As IQueryable(Of PI_TblImageTypeMaster)
        Dim result = From a In DataContext.PI_TblImageTypeMasters _
                     Where a.ImageTypeId = ImageTypeId
                     Order By a.Description
        Return result
    End Function
#End Region

#Region "DeleteImageType"
    Public Shared Function DeleteImageType(ImageTypeId As Long) As String
        Try
            Dim objDataContext As BrareVio = DataContext
            Dim ImageTypeDeleted = (From a In objDataContext.PI_TblImageTypeMasters Where a.ImageTypeId = ImageTypeId).FirstOrDefault()
            objDataContext.PI_TblImageTypeMasters.DeleteOnSubmit(ImageTypeDeleted)
            objDataContext.SubmitChanges()
            Return ImageTypeDeleted.ImageTypeId
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "FilterImageType"
    Public Shared Function FilterImageType(description As String) As IQueryable(Of PI_TblImageTypeMaster)
        ' Wrapping the text in % makes this a contains match translated to SQL LIKE. Any % or _
        ' inside the description also acts as a wildcard.
        Dim result = From a In DataContext.PI_TblImageTypeMasters Where SqlMethods.Like(a.Description, "%" & description & "%") Select a Order By a.Description
        Return result
    End Function
#End Region

#Region "CheckDuplication"
    Public Shared Function CheckDuplicationForImageType(description As String, ImageTypeId As Integer) As Integer
        Dim noDuplication As Integer
        ' Zero stands for a record not yet saved, so every row with this description counts.
        ' Otherwise the record's own row is left out, so keeping an unchanged description returns
        ' 0.
        If ImageTypeId = 0 Then
            noDuplication = (From a In DataContext.PI_TblImageTypeMasters Where a.Description = description).Count
        Else
            noDuplication = (From a In DataContext.PI_TblImageTypeMasters Where a.Description = description And a.ImageTypeId <> ImageTypeId).Count
        End If
        Return noDuplication
    End Function
#End Region
End Class
