Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>A client's default values for new work (GetDefaultValuesV3), as the business layer's BLProjectDefaultValues holds them.</summary>
    <DataContract()>
    Public Class DefaultSettings
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ClientId As Long
        <DataMember()> Public Property ClientCode As String
        <DataMember()> Public Property NIFCountryCode As String
        <DataMember()> Public Property NIFServiceUrl As String
        <DataMember()> Public Property PrintRef1 As String
        <DataMember()> Public Property PrintRef2 As String
        <DataMember()> Public Property PrintRef3 As String
        <DataMember()> Public Property ObjectValidityIntervals As String
    End Class

    ''' <summary>A client's settings for the mobile app (a row of dbo.PI_EnterpriseSettings).</summary>
    <DataContract()>
    Public Class EnterpriseSettings
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ClientId As Integer?
        <DataMember()> Public Property EnableGEOFencing As Boolean?
        <DataMember()> Public Property Radius As Integer?
        <DataMember()> Public Property HomeScreen As Long?
        <DataMember()> Public Property Culture As String
        <DataMember()> Public Property TimeZone As String
        <DataMember()> Public Property IsBackToList As Boolean?
        <DataMember()> Public Property EnableOBJLVLChecklist As Boolean?
        <DataMember()> Public Property EnableObjectGroup As Boolean?
        <DataMember()> Public Property PasswordPeriodicExpiry As Integer
    End Class

    ''' <summary>The colours and images of the iPad app for a client, vertical and component (SaveIPadTheme, GetIPadTheme).</summary>
    <DataContract()>
    Public Class MobilityThemeConfiguration
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ClientId As Integer
        <DataMember()> Public Property VerticalId As Long
        <DataMember()> Public Property ComponentId As Integer
        <DataMember()> Public Property PrimaryColor As String
        <DataMember()> Public Property SecondaryColor As String
        <DataMember()> Public Property HeaderColor As String
        <DataMember()> Public Property FontColor As String
        <DataMember()> Public Property LogoImage As String
        <DataMember()> Public Property BackgroundImage As String
    End Class

    ''' <summary>One column of a list as the app shows it (GetListSettings for a list code).</summary>
    <DataContract()>
    Public Class ListSettings
        <DataMember()> Public Property ListCode As String
        <DataMember()> Public Property ColumnName As String
        <DataMember()> Public Property DisplayLabel As String
        <DataMember()> Public Property ColumnOrder As Integer
        <DataMember()> Public Property DataType As String
        <DataMember()> Public Property Visible As Boolean
        <DataMember()> Public Property Width As Integer?
    End Class

    ''' <summary>A client's vertical and what its licence enables (a row of dbo.BUSINESSVERTICALS, without the licence key).</summary>
    <DataContract()>
    Public Class BusinessVerticals
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ClientId As Integer
        <DataMember()> Public Property VerticalId As Long
        <DataMember()> Public Property IsActive As Boolean?
        <DataMember()> Public Property LicenseType As Integer?
        <DataMember()> Public Property IsScannerEnable As Boolean?
        <DataMember()> Public Property QRScanner As Boolean?
        <DataMember()> Public Property LPRScanner As Boolean?
    End Class

    ''' <summary>Which checklist an object type uses for a product (GetAllObjectChecklistSettingV3).</summary>
    <DataContract()>
    Public Class ObjectChecklistSettings
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ObjectTypeId As Integer
        <DataMember()> Public Property ProductId As Integer
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property ChecklistDescription As String
        <DataMember()> Public Property IsDefault As Boolean
    End Class

    ''' <summary>
    ''' How long an inspection result keeps an object valid for a checklist (GetAllValidityDateSetting,
    ''' GetValiditySettingbySchedule): Interval units of IntervalType (D, M or Y), reminded RemindDays before.
    ''' </summary>
    <DataContract()>
    Public Class ValidityDateSetting
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property InspectionResult As String
        <DataMember()> Public Property IntervalType As String
        <DataMember()> Public Property Interval As Integer
        <DataMember()> Public Property RemindDays As Integer?
    End Class

End Namespace
