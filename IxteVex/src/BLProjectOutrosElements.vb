' Carries the detail columns of a single project object as a data contract, in both directions
' between the data layer and callers. GetProjectOutrosElements reads the object by id through
' DLProjectObjects and copies those columns into new instances. UpdateProjectOutrosElements goes
' the other way: it copies an instance onto a fresh DormeVelProjectObject and hands it to the data
' layer's update. With DataContractSerializer only the properties marked DataMember are
' serialized, not the backing fields.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLProjectOutrosElements
    Inherits BaseBusiness

    ''' <summary>
    ''' The id, both counts, the Long code and the policy date default to their type's MaxValue, so
    ''' the nullable ones start with HasValue True. A value read from the database replaces that
    ''' default, and this includes Nothing.
    ''' </summary>
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    Private _dbActivity As String
    Private _dbSeniority As String
    Private _dbNoOfEmployees As Nullable(Of Integer) = Integer.MaxValue
    Private _dbNoOfWorkingHours As Nullable(Of Integer) = Integer.MaxValue
    Private _dbApplicableLaw As String
    Private _dbAdditionalInformation1 As String
    Private _dbAdditionalInformation2 As String
    Private _dbAdditionalInformation3 As String
    Private _dbID_PI_CodeTRI_CEA As Nullable(Of Long) = Long.MaxValue
    Private _dbBranchInsurance As String
    Private _dbDateOfPolicy As Nullable(Of DateTime) = Date.MaxValue

    <DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbActivity() As String
        Get
            Return _dbActivity
        End Get
        Set(ByVal value As String)
            _dbActivity = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSeniority() As String
        Get
            Return _dbSeniority
        End Get
        Set(ByVal value As String)
            _dbSeniority = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNoOfEmployees() As Nullable(Of Integer)
        Get
            Return _dbNoOfEmployees
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbNoOfEmployees = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNoOfWorkingHours() As Nullable(Of Integer)
        Get
            Return _dbNoOfWorkingHours
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbNoOfWorkingHours = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbApplicableLaw() As String
        Get
            Return _dbApplicableLaw
        End Get
        Set(ByVal value As String)
            _dbApplicableLaw = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAdditionalInformation1() As String
        Get
            Return _dbAdditionalInformation1
        End Get
        Set(ByVal value As String)
            _dbAdditionalInformation1 = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAdditionalInformation2() As String
        Get
            Return _dbAdditionalInformation2
        End Get
        Set(ByVal value As String)
            _dbAdditionalInformation2 = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAdditionalInformation3() As String
        Get
            Return _dbAdditionalInformation3
        End Get
        Set(ByVal value As String)
            _dbAdditionalInformation3 = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_CodeTRI_CEA() As Nullable(Of Long)
        Get
            Return _dbID_PI_CodeTRI_CEA
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_CodeTRI_CEA = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbBranchInsurance() As String
        Get
            Return _dbBranchInsurance
        End Get
        Set(ByVal value As String)
            _dbBranchInsurance = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDateOfPolicy() As Nullable(Of DateTime)
        Get
            Return _dbDateOfPolicy
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbDateOfPolicy = value
        End Set
    End Property


    ''' <summary>
    ''' Takes a Long but narrows it with CInt, so an id outside the Integer range raises
    ''' OverflowException before the data layer is queried. The result holds one instance per item
    ''' the data layer returns for that id, and is empty if it returns none.
    ''' </summary>
    Public Shared Function GetProjectOutrosElements(ProjectObjectId As Long) As List(Of BLProjectOutrosElements)

        ' Only the detail columns are copied. dbProjectObjectId is not assigned here, so each
        ' returned instance keeps the Integer.MaxValue default for it unless the caller sets the
        ' id.
        Dim Response As List(Of BLProjectOutrosElements) = (From a In DLProjectObjects.GetProjectObject(CInt(ProjectObjectId)) _
                                                            Select New BLProjectOutrosElements With { _
                                                            .dbActivity = a.Activity, _
                                                            .dbSeniority = a.Seniority, _
                                                            .dbNoOfEmployees = a.NoOfEmployees, _
                                                            .dbNoOfWorkingHours = a.NoOfWorkingHours, _
                                                            .dbApplicableLaw = a.ApplicableLaw, _
                                                            .dbAdditionalInformation1 = a.AdditionalInformation1, _
                                                            .dbAdditionalInformation2 = a.AdditionalInformation2, _
                                                            .dbAdditionalInformation3 = a.AdditionalInformation3, _
                                                            .dbID_PI_CodeTRI_CEA = a.ID_PI_CodeTRI_CEA, _
                                                            .dbBranchInsurance = a.BranchInsurance, _
                                                            .dbDateOfPolicy = a.DateOfPolicy}).ToList()


        Return Response

    End Function

    ''' <summary>
    ''' Passes a new DormeVelProjectObject, not one read from the database. Its values are only those
    ''' that MapToLinqEntity copies from entityProjectOutros. The result is whatever the data-layer
    ''' update returns.
    ''' </summary>
    Public Shared Function UpdateProjectOutrosElements(entityProjectOutros As BLProjectOutrosElements) As Long
        Dim DbObject As New DormeVelProjectObject

        ' DbObject has to exist before this call because MapToLinqEntity writes into the instance
        ' it is given rather than returning one. Any column it leaves unset stays at the
        ' DormeVelProjectObject default.
        MapToLinqEntity(entityProjectOutros, DbObject)

        ' The Long from the data layer is returned unchanged, with no check or conversion here.
        Return DLProjectObjects.UpdateProjectOutrosElements(DbObject)

    End Function

End Class
