' Carries one external user record between callers and DLExternalUser, serialized as a data
' contract through its DataMember properties. The shared GetAllExternalUser and the instance
' insert and update methods map rows to and from PI_ExternalUser. GetValidClientDetail checks a
' login by querying BrareVio directly and comparing an Encrypt.cryptData result with the stored
' password. The instance methods read from their entity argument rather than from the object they
' are called on, so any instance, even an empty one, can be used to call them.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Security.Cryptography

<DataContract()>
Partial Public Class BLExternalUser
    Inherits BaseBusiness
    ''' <summary>
    ''' Backing fields for the DataMember properties; the nullable ones are copied as they are into
    ''' PI_ExternalUser by the insert and update methods, so Nothing reaches the data layer
    ''' unchanged.
    ''' </summary>
    Private _dbId As Long
    Private _dbUserId As String
    Private _dbPassword As String
    Private _dbEmail As String
    Private _dbActive As Nullable(Of Boolean)
    Private _dbUserType As Nullable(Of Char)
    Private _dbCreatorUserId As Nullable(Of Integer)
    Private _dbCreationDate As Nullable(Of DateTime)
    Private _dbModifierUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)
    Private _dbId_PI_EntityID As Nullable(Of Long)

#Region " External User Properties "
    <DataMember()>
    Public Property dbId_PI_EntityID() As Nullable(Of Long)
        Get
            Return _dbId_PI_EntityID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbId_PI_EntityID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbId() As Integer
        Get
            Return _dbId
        End Get
        Set(ByVal value As Integer)
            _dbId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbUserId() As String
        Get
            Return _dbUserId
        End Get
        Set(ByVal value As String)
            _dbUserId = value
        End Set
    End Property
    Private _entityName As String
    <DataMember()>
    Public Property EntityName() As String
        Get
            Return _entityName
        End Get
        Set(ByVal value As String)
            _entityName = value
        End Set
    End Property
    Private _entityId As Long
    <DataMember()>
    Public Property EntityId() As Long
        Get
            Return _entityId
        End Get
        Set(ByVal value As Long)
            _entityId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbPassword() As String
        Get
            Return _dbPassword
        End Get
        Set(ByVal value As String)
            _dbPassword = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEmail() As String
        Get
            Return _dbEmail
        End Get
        Set(ByVal value As String)
            _dbEmail = value
        End Set
    End Property

    <DataMember()>
    Public Property dbActive() As Nullable(Of Boolean)
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbActive = value
        End Set
    End Property

    <DataMember()>
    Public Property dbUserType() As Nullable(Of Char)
        Get
            Return _dbUserType
        End Get
        Set(ByVal value As Nullable(Of Char))
            _dbUserType = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifierUserId() As Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reads every row from DLExternalUser but copies only Id, UserId and Password; email, the
    ''' active flag, user type, audit fields and the entity link stay at their defaults (Nothing or
    ''' zero) in the returned list.
    ''' </summary>
    Public Shared Function GetAllExternalUser() As List(Of BLExternalUser)
        Return (
            From a In DLExternalUser.GetAllExternalUsers
            Select New BLExternalUser With {
                .dbId = a.Id,
                .dbUserId = a.UserId,
                .dbPassword = a.Password
            }
        ).ToList
    End Function

    ''' <summary>
    ''' Draws four cryptographically random bytes and reads them as an unsigned 32-bit value. It
    ''' reduces that value modulo 9999 to 0..9998 and adds 1234, so the returned text lies in
    ''' 1234..11232; for example 10000 gives 1 + 1234 = "1235".
    ''' </summary>
    Private Function gerar_letra() As String

        Try
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                Dim bytes(3) As Byte
                rng.GetBytes(bytes)
                Return CStr(1234 + CInt(BitConverter.ToUInt32(bytes, 0) Mod 9999UI))
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Copies each stored field, including Id and the entity link, from the entity argument into a
    ''' new PI_ExternalUser and returns what DLExternalUser.InsertExternalUsers returns; EntityName
    ''' and EntityId are not passed on.
    ''' </summary>
    Public Function InsertExternalUser(ByVal entity As BLExternalUser) As Long

        Return DLExternalUser.InsertExternalUsers(New PI_ExternalUser With _
         {
         .Id = entity.dbId,
         .UserId = entity.dbUserId,
         .Password = entity.dbPassword,
         .Email = entity.dbEmail,
         .Active = entity.dbActive,
         .UserType = entity.dbUserType,
         .CreatorUserId = entity.dbCreatorUserId,
         .CreationDate = entity.dbCreationDate,
         .ModifierUserId = entity.dbModifierUserId,
         .ModifiedDate = entity.dbModifiedDate,
         .ID_PI_Entity = entity.dbId_PI_EntityID
        })

    End Function

    ''' <summary>
    ''' Builds the same PI_ExternalUser as InsertExternalUser, only in a different member order, so
    ''' a field added to one mapping has to be added to the other as well.
    ''' </summary>
    Public Function UpdateExternalUser(ByVal entity As BLExternalUser) As Long

        Return DLExternalUser.UpdateExternalUsers(New PI_ExternalUser With _
         {
         .Id = entity.dbId,
         .UserId = entity.dbUserId,
         .Password = entity.dbPassword,
         .Email = entity.dbEmail,
         .Active = entity.dbActive,
         .UserType = entity.dbUserType,
         .CreatorUserId = entity.dbCreatorUserId,
         .CreationDate = entity.dbCreationDate,
         .ModifierUserId = entity.dbModifierUserId,
         .ID_PI_Entity = entity.dbId_PI_EntityID,
         .ModifiedDate = entity.dbModifiedDate
        })

    End Function

#Region " External User Methods "
    'Method added to restrict same email address for login
    Public Function GetExternalUserByEmailId(ByVal emailId As String, ByVal puserType As String) As BLExternalUser
        ' Keeps only rows whose UserType equals puserType. SingleOrDefault returns Nothing when
        ' none match and throws InvalidOperationException when more than one does. A match carries
        ' only Id, Password and UserId.
        Return (
            From a In New DLExternalUser().GetExternalUsersByEmailId(emailId) Where a.UserType = puserType
            Select New BLExternalUser With {
                .dbId = a.Id,
                .dbPassword = a.Password,
                .dbUserId = a.UserId
            }
        ).SingleOrDefault
    End Function

    ''' <summary>
    ''' Returns a filled object only when the login matches; for an unknown user or a wrong password
    ''' it returns a fresh BLExternalUser rather than Nothing, so callers tell the cases apart by
    ''' dbId being 0.
    ''' </summary>
    Public Function GetValidClientDetail(ByVal UserId As String, ByVal password As String) As BLExternalUser
        Dim bl As New BLExternalUser
        Using ef As New BrareVio
        ' Matches an active user by UserId that has an entity link, where both the user's own
        ' UserType and the linked entity's type differ from "C"; FirstOrDefault takes one row if
        ' several share the UserId.
        Dim _getClientq = (From En In ef.PI_Entities
                Join Ex In ef.PI_ExternalUsers
                On En.ID Equals Ex.ID_PI_Entity
                Where En.PI_EntityType.EntityType <> "C" AndAlso Ex.ID_PI_Entity.HasValue AndAlso Ex.ID_PI_Entity = En.ID AndAlso Ex.Active = True AndAlso Ex.UserId = UserId AndAlso Ex.UserType <> "C"
                Select Ex)
        Dim _getClient As PI_ExternalUser = New PI_ExternalUser

        _getClient = _getClientq.FirstOrDefault
        If _getClient IsNot Nothing Then
            Dim _PasswordSeg As String
            If _getClient.Password IsNot Nothing AndAlso _getClient.Password <> String.Empty Then
                ' Uses the last character of the stored password as the extra cryptData argument;
                ' for example a stored "k9Qz" gives "z". A missing or empty stored password gives
                ' an empty segment instead.
                _PasswordSeg = Mid(_getClient.Password, Len(_getClient.Password), 1)
            Else
                _PasswordSeg = String.Empty
            End If
            ' Derives a value from the typed password, the row's Id and UserId and that segment,
            ' and accepts the login only if it equals the stored password exactly.
            If Encrypt.cryptData(password, _getClient.Id, _getClient.UserId, _PasswordSeg) = _getClient.Password Then
                bl.dbId = _getClient.Id
                bl.dbPassword = _getClient.Password
                bl.dbUserId = _getClient.UserId
                bl.dbId_PI_EntityID = _getClient.ID_PI_Entity
                Return bl
            Else
                Return New BLExternalUser
            End If
        Else
            Return New BLExternalUser
        End If
        End Using
    End Function

#End Region
End Class
