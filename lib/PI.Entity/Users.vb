Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' The user a mobile login answers with (ValidateLogin, ValidateLoginToken): who the user is, the client,
    ''' vertical and language the app works in, and the token later calls carry. IsValid False with ErrorCode
    ''' tells a refused login.
    ''' </summary>
    <DataContract()>
    Public Class UserDetails
        <DataMember()> Public Property UserId As Integer
        <DataMember()> Public Property UserName As String
        <DataMember()> Public Property EmployeeName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property ClientId As Integer
        <DataMember()> Public Property VerticalId As Integer
        <DataMember()> Public Property LanguageId As Integer
        <DataMember()> Public Property AccessLevelId As Integer
        <DataMember()> Public Property DeviceTypeId As Integer
        <DataMember()> Public Property Token As String
        <DataMember()> Public Property IsForceChangePassword As Boolean
        <DataMember()> Public Property IsValid As Boolean
        <DataMember()> Public Property ErrorCode As String
    End Class

    ''' <summary>The answer to RegisterMPIN: whether the PIN was registered for the user and device.</summary>
    <DataContract()>
    Public Class SSORegisterMPINResponse
        <DataMember()> Public Property IsSuccess As Boolean
        <DataMember()> Public Property ErrorCode As String
        <DataMember()> Public Property Message As String
    End Class

    ''' <summary>The answer to GetMPINUserDetails: the user a PIN login opens, when the PIN matches.</summary>
    <DataContract()>
    Public Class SSOGetMPINDetailsResponse
        <DataMember()> Public Property IsSuccess As Boolean
        <DataMember()> Public Property ErrorCode As String
        <DataMember()> Public Property Message As String
        <DataMember()> Public Property User As UserDetails
    End Class

    ''' <summary>An external (entity) user as a login answers with it (a row of dbo.PI_ExternalUsers, no password).</summary>
    <DataContract()>
    Public Class ExternalUser
        <DataMember()> Public Property Id As Long
        <DataMember()> Public Property UserId As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property UserType As String
        <DataMember()> Public Property Active As Boolean?
        <DataMember()> Public Property EntityId As Long?
        <DataMember()> Public Property EntityName As String
        <DataMember()> Public Property ClientId As Integer?
        <DataMember()> Public Property AccessLevelId As Integer?
    End Class

    ''' <summary>A user's own profile (SaveUserProfile, GetUserProfile).</summary>
    <DataContract()>
    Public Class ProfileDetails
        <DataMember()> Public Property EmployeeId As Long
        <DataMember()> Public Property UserName As String
        <DataMember()> Public Property CompanyName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property MobileNumber As String
        <DataMember()> Public Property ProfileImage As String
        <DataMember()> Public Property ClientId As Integer
    End Class

    ''' <summary>A self-registration (SaveRegistrationUsers, GetUserRegistrationDetails), without its password.</summary>
    <DataContract()>
    Public Class UserRegistration
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property FullName As String
        <DataMember()> Public Property CompanyName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property MobileNumber As String
        <DataMember()> Public Property UniqueGuid As String
        <DataMember()> Public Property IsVerified As Boolean
        <DataMember()> Public Property EmployeeId As Integer?
        <DataMember()> Public Property CreationDate As Date?
    End Class

    ''' <summary>A user's default product and checklist (GetUsersDefaultProductChecklist).</summary>
    <DataContract()>
    Public Class UserSettings
        <DataMember()> Public Property UserId As Integer
        <DataMember()> Public Property ProductId As Integer
        <DataMember()> Public Property ProductDescription As String
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property ChecklistDescription As String
    End Class

    ''' <summary>A user linked to an entity's product (GetEntityUserDetails, UpdateEntityUserDetails).</summary>
    <DataContract()>
    Public Class EntityProductUsers
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property ProductId As Integer?
        <DataMember()> Public Property EmployeeId As Integer
        <DataMember()> Public Property EmployeeName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property IsSelected As Boolean
    End Class

    ''' <summary>A user who may inspect for an entity and product (GetInspectionUser, GetEntityProductUsersList).</summary>
    <DataContract()>
    Public Class EntityProductUsersList
        <DataMember()> Public Property EmployeeId As Integer
        <DataMember()> Public Property EmployeeName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property ProductId As Integer
    End Class

    ''' <summary>A user linked to an object (GetUsersByObjectId).</summary>
    <DataContract()>
    Public Class ObjectUsers
        <DataMember()> Public Property ObjectId As Long
        <DataMember()> Public Property EmployeeId As Integer
        <DataMember()> Public Property EmployeeName As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property Telephone As String
    End Class

    ''' <summary>
    ''' The payment card a device keeps for the secure checkout (SaveCardDetails, GetCardDetails): the
    ''' gateway's token for the card and what the app shows of it, never the full number.
    ''' </summary>
    <DataContract()>
    Public Class PTCardDetails
        <DataMember()> Public Property DeviceID As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property CardHolderName As String
        <DataMember()> Public Property CardLastDigits As String
        <DataMember()> Public Property CardType As String
        <DataMember()> Public Property ExpiryMonth As Integer
        <DataMember()> Public Property ExpiryYear As Integer
        <DataMember()> Public Property Token As String
    End Class

End Namespace
