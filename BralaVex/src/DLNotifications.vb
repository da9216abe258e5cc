' Reads and writes PI_Notification rows through LINQ to SQL. Read methods return deferred
' IQueryable queries, and write methods load rows from BaseData.DataContext, change fields and
' call SubmitChanges. Whole-entity updates copy the creator fields from the stored row, then
' attach the incoming object against that row so only changed columns are written. Deletion only
' sets the IsDelete flag. Two bulk methods link pending rows (Status "N") between an employee id
' and a NotificationID string.
Imports System.Collections.Generic
Imports System.Data.Linq


Public Class DLNotifications
    Inherits BaseData
    Public Sub New()

    End Sub
#Region "Notification Fucntions"

    ''' <summary>
    ''' Builds the query on a new BrareVio context, not on BaseData.DataContext, and nothing runs
    ''' until the caller enumerates it. Rows come back newest CreationDate first, and rows it
    ''' returns are not tracked by the context used for saving.
    ''' </summary>
    Public Function GetAllNotification() As IQueryable(Of PI_Notification)

        Dim _BrareVio As BrareVio = New BrareVio()
        Return (From a In _BrareVio.PI_Notifications Select a Order By a.CreationDate Descending)

    End Function
    ''' <summary>
    ''' Keeps only rows that have an employee, are not flagged deleted and carry code "WEB001", so
    ''' rows soft-deleted by DeleteNotification drop out here.
    ''' </summary>
    Public Function GetAllNotificationForWEB() As IQueryable(Of PI_Notification)

        Dim _BrareVio As BrareVio = New BrareVio()
        Return (From a In _BrareVio.PI_Notifications Where a.EmployeeId.HasValue AndAlso a.IsDelete <> True AndAlso a.NotificationCode = "WEB001" Select a Order By a.CreationDate Descending)

    End Function

    ''' <summary>
    ''' An ID of 0 marks a new entity, which is inserted; any other ID is treated as an update of an
    ''' existing row. The return value is the entity's ID as it stands after SubmitChanges.
    ''' </summary>
    Public Function SaveNotification(ByVal entityNotification As PI_Notification) As Long

        Dim db As BrareVio = BaseData.DataContext

        If entityNotification.ID = 0 Then
            db.PI_Notifications.InsertOnSubmit(entityNotification)
        Else
            ' The stored row comes from GetAllNotification's separate context, which is why it can
            ' serve as the original for Attach here.
            Dim existingData As PI_Notification = GetAllNotification().Where(Function(currentData) currentData.ID = entityNotification.ID).FirstOrDefault()
            ' Creator fields are taken from the stored row, so an update never changes who created
            ' the notification or when.
            entityNotification.CreatorUserId = existingData.CreatorUserId
            entityNotification.CreationDate = existingData.CreationDate
            ' Attach with an original lets LINQ to SQL compare the two objects and write only the
            ' columns that differ.
            db.PI_Notifications.Attach(entityNotification, existingData)
        End If

        db.SubmitChanges()
        Return entityNotification.ID

    End Function
    Public Function GetNotification(ByVal NotificationId As Long) As IQueryable(Of PI_Notification)

        Return (From a In BaseData.DataContext.PI_Notifications Where a.ID = NotificationId Select a)

    End Function
    ''' <summary>
    ''' Sets Status to "O" only when the row with this ID also belongs to UserId. It returns False
    ''' when nothing matches and True once the change is saved.
    ''' </summary>
    Public Function UpdateStatusInNotification(ByVal UserId As Integer, ByVal ID_Notification As Long) As Boolean
        Dim retVal As Boolean
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim dbGNotification As New PI_Notification
        Try

            dbGNotification = (From AG In _BrareVio.PI_Notifications
                                        Where AG.ID = ID_Notification AndAlso AG.EmployeeId.HasValue AndAlso AG.EmployeeId = UserId
                                        Select AG).FirstOrDefault


            If dbGNotification IsNot Nothing Then

                dbGNotification.Status = "O"
                dbGNotification.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
                dbGNotification.ModifierUserId = UserId
                _BrareVio.SubmitChanges()
                retVal = True
            End If

            Return retVal

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Changes only ModifiedDate and returns False when no row has this ID.
    ''' </summary>
    Public Function UpdateNotificationDateTime(ByVal ID As Long) As Boolean
        Dim retVal As Boolean
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim dbGNotification As New PI_Notification
        Try

            dbGNotification = (From AG In _BrareVio.PI_Notifications
                                        Where AG.ID = ID
                                        Select AG).FirstOrDefault


            If dbGNotification IsNot Nothing Then
                dbGNotification.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
                _BrareVio.SubmitChanges()
                retVal = True
            End If

            Return retVal

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Unlike the other write methods, this one returns 0 on any failure instead of throwing, so
    ''' callers must treat 0 as "not inserted".
    ''' </summary>
    Public Function InsertNotification(ByVal Notification As PI_Notification) As Long

        Dim _BrareVio As BrareVio

        Try
            _BrareVio = BaseData.DataContext
            _BrareVio.PI_Notifications.InsertOnSubmit(Notification)
            _BrareVio.SubmitChanges()
            Return Notification.ID

        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' The row is kept and only flagged with IsDelete, which GetAllNotificationForWEB then filters
    ''' out.
    ''' </summary>
    Public Function DeleteNotification(ByVal ID_Notification As Long) As Boolean
        Dim retVal As Boolean
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim dbGNotification As New PI_Notification
        Try

            dbGNotification = (From AG In _BrareVio.PI_Notifications
                                        Where AG.ID = ID_Notification AndAlso AG.ID = ID_Notification
                                        Select AG).FirstOrDefault


            If dbGNotification IsNot Nothing Then

                dbGNotification.IsDelete = True
                ' .Date drops the time part, so only the day is stored.
                dbGNotification.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0).Date
                ' The notification's own EmployeeId is recorded as the modifier, since no user id
                ' is passed in.
                dbGNotification.ModifierUserId = dbGNotification.EmployeeId
                _BrareVio.SubmitChanges()
                retVal = True
            End If

            Return retVal

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Follows the same creator-preserving Attach pattern as the update branch of SaveNotification.
    ''' When the row is missing it saves nothing and still returns the incoming ID.
    ''' </summary>
    Public Function UpdateNotification(Notification As PI_Notification) As Long
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim dbGNotification As New PI_Notification
        Try
            dbGNotification = (From AG In GetAllNotification()
                                        Where AG.ID = Notification.ID
                                        Select AG).FirstOrDefault

            If dbGNotification IsNot Nothing Then
                Notification.CreationDate = dbGNotification.CreationDate
                Notification.CreatorUserId = dbGNotification.CreatorUserId
                _BrareVio.PI_Notifications.Attach(Notification, dbGNotification)
                _BrareVio.SubmitChanges()
            End If

            Return Notification.ID

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Every pending ("N") row of this employee receives the NotificationID string. It returns True
    ''' even when no row matched.
    ''' </summary>
    Public Function UpdateEmployeeIdforNotification(ByVal UserId As Integer, NotificationId As String) As Boolean
        Dim retVal As Boolean
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim notifyList As New List(Of PI_Notification)
        Try

            notifyList = (From AG In _BrareVio.PI_Notifications
                                        Where AG.Status.HasValue AndAlso AG.Status = "N" AndAlso AG.EmployeeId.HasValue AndAlso AG.EmployeeId = UserId
                                        Select AG).ToList


            For Each dbGNotification In notifyList
                If dbGNotification IsNot Nothing Then
                    dbGNotification.NotificationID = NotificationId
                    dbGNotification.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0).Date
                    dbGNotification.ModifierUserId = New Nullable(Of Integer)(UserId)
                End If
            Next

            ' A single SubmitChanges after the loop sends all row changes in one call rather than
            ' one per row.
            _BrareVio.SubmitChanges()
            retVal = True

            Return retVal

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Does the reverse link: pending rows that carry this NotificationId but have no employee are
    ''' given UserId. For example, two "N" rows with NotificationId "abc" and EmployeeId null both
    ''' get EmployeeId = UserId, while an "abc" row that already has an employee is not selected.
    ''' </summary>
    Public Function UpdateDeviceIdforNotification(ByVal UserId As Integer, NotificationId As String) As Boolean
        Dim retVal As Boolean
        Dim _BrareVio As BrareVio = BaseData.DataContext
        Dim notifyList As New List(Of PI_Notification)
        Try

            notifyList = (From AG In _BrareVio.PI_Notifications
                                        Where AG.NotificationID = NotificationId AndAlso AG.Status.HasValue AndAlso AG.Status = "N" AndAlso AG.EmployeeId Is Nothing
                                        Select AG).ToList


            For Each dbGNotification In notifyList
                If dbGNotification IsNot Nothing Then
                    dbGNotification.EmployeeId = New Nullable(Of Integer)(UserId)
                    dbGNotification.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0).Date
                    dbGNotification.ModifierUserId = New Nullable(Of Integer)(UserId)
                End If
            Next

            _BrareVio.SubmitChanges()
            retVal = True

            Return retVal

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
