''' <summary>
''' Registers devices, updates their stored details and records device log entries. Writes go
''' through the inherited DataContext, and each one catches any exception and returns 0 instead of a
''' key. Reads use a separate BrareVio context from GetDeviceInfoData, which UpdateDeviceInfo calls
''' to fetch the stored row.
''' </summary>
Public Class Device
    Inherits BaseData

    Public Function Register(ByVal deviceInfo As PI_DeviceInfo) As Long
        Try
            With DataContext
                .PI_DeviceInfos.InsertOnSubmit(deviceInfo)
                .SubmitChanges()
            End With
            Return deviceInfo.ID
        Catch ex As Exception
            ' Callers must treat 0 as failure, since the exception itself is discarded.
            Return 0
        End Try

    End Function

    Public Function UpdateDeviceInfo(ByVal deviceInfo As PI_DeviceInfo) As Long
        Try
            With DataContext
                Dim currentDeviceInfo As PI_DeviceInfo = New PI_DeviceInfo()
                currentDeviceInfo = (From a In GetDeviceInfoData() Where a.ID = deviceInfo.ID).FirstOrDefault()
                ' When no row has this ID nothing is written, yet the caller's ID is still
                ' returned, so a nonzero result does not prove a save.
                If (Not currentDeviceInfo Is Nothing) Then
                    ' The stored creation date is carried over, so an update never changes it.
                    deviceInfo.CreatedDate = currentDeviceInfo.CreatedDate
                    .PI_DeviceInfos.Attach(deviceInfo, currentDeviceInfo)
                    .SubmitChanges()
                End If
            End With
            Return deviceInfo.ID
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function GetDeviceInfoData() As IQueryable(Of PI_DeviceInfo)
        Dim db As New BrareVio()
        Return (From a In db.PI_DeviceInfos Select a)
    End Function

    Public Function TraceLog(ByVal logData As PI_DeviceLogging) As Long
        Try
            With DataContext
                .PI_DeviceLoggings.InsertOnSubmit(logData)
                .SubmitChanges()
            End With
            Return logData.ID
        Catch ex As Exception
            ' A failed log write likewise returns 0 instead of raising.
            Return 0
        End Try
    End Function

End Class
