' Holds module rows as a serializable data contract and answers module lookups against the
' database context. GetAllModules finds a client ID through the technician's company user record,
' falls back to the first mast setup row, and then copies that client's modules into new BLModules
' instances. The two IsEnabledModules overloads report whether a module whose code equals the
' string form of the given value exists for a client. That client comes either from the first mast
' setup row or from the caller. Each method opens its own context and disposes it before
' returning, so calls share no state.
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Only members marked DataMember are serialized, so a new property needs that attribute to be
''' sent.
''' </summary>
<DataContract()>
Public Class BLModules
    Inherits BaseBusiness
#Region "Properties"
    ''' <summary>
    ''' Stored as Long while dbID exposes Int32, so each get and set converts between the two
    ''' widths.
    ''' </summary>
    Private _dbID As Long
    <DataMember()>
    Public Property dbID() As Int32
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Int32)
            Me._dbID = value
        End Set
    End Property
    Private _dbCode As String
    <DataMember()>
    Public Property dbCode() As String
        Get
            Return Me._dbCode
        End Get
        Set(ByVal value As String)
            Me._dbCode = value
        End Set
    End Property

    Private _dbDescription As String
    <DataMember()>
    Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal value As String)
            Me._dbDescription = value
        End Set
    End Property

    Private _dbClientID_DormeVelClientBasic As Int32
    <DataMember()>
    Public Property dbClientID_DormeVelClientBasic() As Int32
        Get
            Return Me._dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Int32)
            Me._dbClientID_DormeVelClientBasic = value
        End Set
    End Property

    ''' <summary>
    ''' The audit fields are nullable, and GetAllModules never fills them, so they stay Nothing on
    ''' the objects it returns.
    ''' </summary>
    Private _dbCreateUserId As Nullable(Of Long)
    <DataMember()>
    Public Property dbCreateUserId() As Nullable(Of Long)
        Get
            Return Me._dbCreateUserId
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._dbCreateUserId = value
        End Set
    End Property

    Private _dbCreationDate As Nullable(Of Date)
    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of Date)
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._dbCreationDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Long)
    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Long)
        Get
            Return Me._dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of Date)
    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._dbModifiedDate = value
        End Set
    End Property

#End Region


#Region "Methods"
    ''' <summary>
    ''' Get All Modules
    ''' </summary>
    Public Function GetAllModules(technicianId As Integer) As List(Of BLModules)
        Try
            Dim response As New List(Of BLModules)
            Dim TechnicianClientID As Integer? = Nothing
            Using db As New BrareVio
                ' When the technician has no company user row, FirstOrDefault yields Nothing or 0,
                ' which the next test treats as no client. When there are several rows, the first
                ' one the query returns decides.
                TechnicianClientID = (From CU In db.CompanyUsers
                                     Join EB In db.DormeVelEmployeeBasics On CU.EmployeeId_DormeVelEmployeeBasics Equals EB.EmployeeId
                                     Where EB.EmployeeId = technicianId
                                     Select CU.ClientID_DormeVelClientBasic).FirstOrDefault
                If Not TechnicianClientID.HasValue OrElse TechnicianClientID.Value = 0 Then ' Get the Client Id by using the Mast Setup
                    ' Only the first mast setup row is read, so if there are several setup rows,
                    ' the query's first one decides the client.
                    TechnicianClientID = (From a In db.DormeVelMastSetups Select a.ClientID_DormeVelClientBasic).FirstOrDefault
                End If
                ' Only ID, Code, Description and client ID are copied. For example, a technician
                ' mapped to client 3 gets every Modules row with client 3, and gets an empty list,
                ' not Nothing, if that client has none.
                response = (From MO In db.Modules
                           Where MO.ClientID_DormeVelClientBasic = TechnicianClientID
                           Select New BLModules With {.dbID = MO.ID,
                                                      .dbCode = MO.Code,
                                                      .dbDescription = MO.Description,
                                                      .dbClientID_DormeVelClientBasic = MO.ClientID_DormeVelClientBasic
                                                      }).ToList
                ' Returning inside Using still disposes the context before the caller gets the
                ' list.
                Return response
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function IsEnabledModules(moduleCode As Modules) As Boolean
        Try
            Dim response As New List(Of BLModules)
            Dim TechnicianClientID As Integer? = Nothing
            Using db As New BrareVio
                ' No technician is involved here: the client is always taken from the first mast
                ' setup row.
                TechnicianClientID = (From a In db.DormeVelMastSetups Select a.ClientID_DormeVelClientBasic).FirstOrDefault
                Try
                    ' Count > 0 turns any number of matches into True, so two rows with the same
                    ' code for that client still give True.
                    Return (From MO In db.Modules
                            Where (MO.ClientID_DormeVelClientBasic = TechnicianClientID) _
                            AndAlso MO.Code = moduleCode.ToString()).Count > 0
                Catch ex As Exception
                    ' Query failures are read as disabled. Failures outside this inner Try, such
                    ' as creating the context, reach the outer handler and are thrown again.
                    Return False
                End Try
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get the Is Enabled Module Based on the Client ID
    ''' </summary>
    ''' <param name="clientId">Client Id</param>
    ''' <param name="moduleCode">Module Code</param>
    ''' <returns>True if enabled modules else false</returns>
    Public Function IsEnabledModules(clientId As Integer, moduleCode As Modules) As Boolean
        Try
            Dim response As New List(Of BLModules)
            Using db As New BrareVio
                Try
                    ' This is the same check as the other overload, but it filters on the caller's
                    ' clientId and does no mast setup lookup. A clientId with no matching module
                    ' rows gives False.
                    Return (From MO In db.Modules
                            Where MO.ClientID_DormeVelClientBasic = clientId _
                            AndAlso MO.Code = moduleCode.ToString()).Count > 0
                Catch ex As Exception
                    Return False
                End Try
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
