' Saves and deletes product setting rows by ID. SaveProductSettings looks up the existing row
' through the shared GetAllProductSettings query and then chooses between update and insert.
Imports System.Linq
Imports System.Data.Linq.SqlClient
Public Class DLProductSettings
    Inherits BaseData


    Public Function SaveProductSettings(ByVal pData As PI_ProductSetting) As Long
        Using db As New BrareVio
             db.Connection.Open()
            Dim currentData As PI_ProductSetting = (From a As PI_ProductSetting In GetAllProductSettings()
                                    Where a.ID = pData.ID).FirstOrDefault
            ' When a row with this ID exists, it keeps its creator and creation date, and only the
            ' modified date is stamped.
            If Not currentData Is Nothing Then
                pData.ID = currentData.ID
                pData.CreatorUserId = currentData.CreatorUserId
                pData.CreationDate = currentData.CreationDate
                pData.ModifiedDate = GetCurrentDateTime()
                db.PI_ProductSettings.Attach(pData, currentData)
            Else
                pData.CreatorUserId = pData.CreatorUserId
                pData.CreationDate = GetCurrentDateTime()
                pData.ModifierUserId = Nothing
                ' A new row gets its creation date here and no modifier.
                db.PI_ProductSettings.InsertOnSubmit(pData)
            End If
            db.SubmitChanges()

             Return pData.ID
        End Using
    End Function

    Public Function DeleteProductSetting(ByVal Id As Long) As Boolean
        ' Unlike saving, deletion works on the inherited DataContext rather than a fresh BrareVio.
        With DataContext
            Dim objSetting = (From a In .PI_ProductSettings Select a Where a.ID = Id).FirstOrDefault
            .PI_ProductSettings.DeleteOnSubmit(objSetting)
            .SubmitChanges()
            Return True
       End With
    End Function

    ''' <summary>
    ''' Because this method is Shared, it reaches DataContext without an instance, so DataContext
    ''' must itself be shared.
    ''' </summary>
    Public Shared Function GetAllProductSettings() As IQueryable(Of PI_ProductSetting)
        Return From a In DataContext.PI_ProductSettings Select a Order By a.ClientID_DormeVelClientBasic
    End Function

End Class
