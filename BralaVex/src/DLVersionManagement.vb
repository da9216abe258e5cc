Imports System.Data.Linq.SqlClient

Public Class DLVersionManagement
    Inherits BaseData

#Region "Public Methods"
    Public Shared Function GetAllData() As IQueryable(Of PI_VersionManagement)
        ' Each call makes its own context, which the returned query keeps using when it is later
        ' enumerated.
        Dim dataContext As New BrareVio
        ' Sorted ascending by VersionNumber. The query runs only when the caller enumerates it.
        Dim query = From a In dataContext.PI_VersionManagements Select a Order By (a.VersionNumber)
        Return query
    End Function
    ''' <summary>
    ''' Returns True after saving; when no row has Version_Id, execution reaches End Function and
    ''' the caller gets False, the Boolean default.
    ''' </summary>
    Public Function UpdateNotificationSent(ByVal Version_Id As Long) As Boolean
        Dim dataContext As BrareVio = BaseData.DataContext
        Dim vmEntity As New PI_VersionManagement
        Try
            vmEntity = (From AG In dataContext.PI_VersionManagements
                               Where AG.ID = Version_Id).FirstOrDefault
            ' An unknown Version_Id leaves every row unchanged.
            If vmEntity IsNot Nothing Then
                vmEntity.NotificationSent = True
                ' The change is saved because vmEntity was read through this same context, which
                ' tracks it.
                dataContext.SubmitChanges()
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region
End Class
