Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' A row of a version list: an app version (table PI_VersionManagement), and the same shape for
''' the devices' installed versions (Device.vb) and the error log (DBErrorLog.vb).
''' </summary>
Public Class BLVersionManagement
    Inherits BaseBusiness

#Region "Public Properties"

    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbAppType As String
    <DataMember()> Public Property dbVersionname As String
    <DataMember()> Public Property dbVersionPublishedDate As Nullable(Of Date)
    <DataMember()> Public Property dbEmployeeName As String
    <DataMember()> Public Property dbDeviceid As String

#End Region

    ''' <summary>
    ''' Marks the version as notified to the devices. An unknown ID changes nothing.
    ''' </summary>
    Public Function UpdateNotificationSent(ByVal versionId As Long) As Boolean
        Dim dlVersion As New DLVersionManagement
        dlVersion.UpdateNotificationSent(versionId)
        Return True
    End Function

End Class
