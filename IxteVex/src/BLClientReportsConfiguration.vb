Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' A client's report format for a product and checklist (table PI_ClientReportsConfig), with the
''' colours its reports are printed in.
''' </summary>
Public Class BLClientReportsConfiguration
    Inherits BaseBusiness

#Region "Public Properties"

    ''' <summary>
    ''' Holds one client's report configuration and fills it from the data layer's
    ''' PI_ClientReportsConfig rows through GetClientConfigColor. That method takes the client's
    ''' first returned row and copies its columns into a new object. When the client has no row, it
    ''' returns an object carrying only the client id.
    ''' </summary>
    <DataMember()> Public Property dbId As Long
    <DataMember()> Public Property dbClientID As Integer
    <DataMember()> Public Property dbID_ReportFormats As Long
    <DataMember()> Public Property dbServiceTypeId_DormeVelMastserviceType As Nullable(Of Integer)
    <DataMember()> Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Nullable(Of Integer)
    <DataMember()> Public Property dbReportFormatCode As String
    <DataMember()> Public Property dbIsDefault As Nullable(Of Boolean)
    ''' <summary>
    ''' The heading and font colours are copied as the stored strings, and no format check is made
    ''' on them here.
    ''' </summary>
    <DataMember()> Public Property dbFormatColorH1 As String
    <DataMember()> Public Property dbFormatColorH2 As String
    <DataMember()> Public Property dbFormatColorH3 As String
    <DataMember()> Public Property dbFontColor As String

#End Region

    ''' <summary>
    ''' The colours of the client's default report configuration (the newest default row). A client
    ''' without one gets an empty configuration, whose colours are Nothing.
    ''' </summary>
    Public Function GetClientConfigColor(ByVal clientId As Integer) As BLClientReportsConfiguration
        ' Only the first row the data layer returns is used, and any further rows for the client
        ' are ignored.
        Dim config As PI_ClientReportsConfig = DLClientReportsConfiguration.GetDataByClientId(clientId).FirstOrDefault()
        If config Is Nothing Then
            ' The client id is set so the caller keeps it. The ids stay 0, and the colours and
            ' nullable fields stay Nothing.
            Return New BLClientReportsConfiguration With {.dbClientID = clientId}
        End If
        ' Each column is copied one to one. dbReportFormatCode is not set here, so it stays
        ' Nothing in this result.
        Return New BLClientReportsConfiguration With {.dbId = config.ID,
                                                      .dbClientID = config.ClientID,
                                                      .dbID_ReportFormats = config.ID_ReportFormats,
                                                      .dbServiceTypeId_DormeVelMastserviceType = config.ServiceTypeId_DormeVelMastserviceType,
                                                      .dbPIServiceTypeId_PI_TblMasterServiceType = config.PIServiceTypeId_PI_TblMasterServiceType,
                                                      .dbIsDefault = config.IsDefault,
                                                      .dbFormatColorH1 = config.FormatColorH1,
                                                      .dbFormatColorH2 = config.FormatColorH2,
                                                      .dbFormatColorH3 = config.FormatColorH3,
                                                      .dbFontColor = config.FontColor}
    End Function

End Class
