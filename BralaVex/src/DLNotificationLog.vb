''' <summary>
''' Reads and inserts PI_Notificationlogs rows. Inserting first deactivates every active row with
''' the same AgendamentorId_Ch_tblagendamentor, then saves the new row and returns its generated ID.
''' </summary>
Public Class DLNotificationLog
		Inherits BaseData

		''' <summary>
		'''Whole of Notificatoins
		''' </summary>
		Public Function GetAllNotificationlog() As IQueryable(Of PI_Notificationlog)
			' Uses a new BrareVio context rather than the shared DataContext.
			Dim dt As New BrareVio

			Return (From a In dt.PI_Notificationlogs
					Select a)
		End Function

		Public Shared Function UpdateStatusInNotificationLog(ByVal pAgendamentoId As Integer) As Boolean

			Dim result As Boolean
			Dim ctx As BrareVio = DataContext
			Dim msgdetail As New PI_Notificationlog
			Dim lstMsgs As New List(Of PI_Notificationlog)
			Try

				lstMsgs = (From NO In ctx.PI_Notificationlogs
				   Where _
					NO.AgendamentorId_Ch_tblagendamentor.HasValue AndAlso _
					NO.AgendamentorId_Ch_tblagendamentor = pAgendamentoId AndAlso _
					NO.ISActive.HasValue AndAlso _
				   NO.ISActive = True
				   Select NO).ToList()


				For Each msg In lstMsgs
					If Not msg Is Nothing Then
						msg.ISActive = False
					End If
					' Changes are submitted once per matched row, inside the loop.
					ctx.SubmitChanges()
				Next
				' True only when at least one active row was found.
				result = lstMsgs.Count > 0

			Catch ex As Exception
				Throw ex

			End Try
			Return result
		End Function

		Public Function GetNotification(ByVal NotificationId As Long) As IQueryable(Of PI_Notificationlog)
			Return (From a In DataContext.PI_Notificationlogs Where a.ID = NotificationId Select a)
		End Function

		Public Function InsertNotification(ByVal Notification As PI_Notificationlog) As Long
			Try

				' A missing id becomes 0, so active rows stored with id 0 get deactivated.
				UpdateStatusInNotificationLog(Notification.AgendamentorId_Ch_tblagendamentor.GetValueOrDefault(0))

				Dim ctx As BrareVio = DataContext
				ctx.PI_Notificationlogs.InsertOnSubmit(Notification)
				ctx.SubmitChanges()

				Return Notification.ID
			Catch ex As Exception
				' Any failure returns 0, but deactivations already submitted stay saved.
				Return 0

			End Try

		End Function

	End Class
