' Carries the data of one object within a project as a data contract for serialization: its
' address, location, contact, dates, nature, pricing, distributor and inspection fields. Only the
' inspection result has logic. Its raw one-letter code is kept in a private field and turned into
' a display label each time the property is read.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class ProjectObjectDetails

    ''' <summary>
    ''' Holds the inspection result code exactly as it was assigned; only the dbInspectionResult
    ''' getter interprets it.
    ''' </summary>
    Private _dbInspectionResult As String

    <DataMember()> _
    Public Property ObjectName As String

    <DataMember()> _
    Public Property Address As String

    <DataMember()> _
    Public Property PostalCode As String

    <DataMember()> _
    Public Property Location As String

    <DataMember()> _
    Public Property County As String

    <DataMember()> _
    Public Property District As String

    <DataMember()> _
    Public Property StartDate As Date?

    <DataMember()> _
    Public Property EndDate As Date?

    <DataMember()> _
    Public Property Country As String

    <DataMember()> _
    Public Property Latitude As String

    <DataMember()> _
    Public Property Longitude As String

    <DataMember()> _
    Public Property EMail As String

    <DataMember()> _
    Public Property Telephone As String

    <DataMember()> _
    Public Property ObjectID As Long

    <DataMember()> _
    Public Property NIF As String

    <DataMember()> _
    Public Property Name As String

    <DataMember()> _
    Public Property DoorNo As String

    <DataMember()> _
    Public Property Floor As String

    <DataMember()> _
    Public Property Block As String

    <DataMember()> _
    Public Property NaturezaId_DormeVelMastNatureza As Integer? = Nothing

    <DataMember()> _
    Public Property Observation As String

    <DataMember()> _
    Public Property EntityId As Long

    <DataMember()> _
    Public Property ProjectObjectId As Integer

    <DataMember()> _
    Public Property dbServiceNo As String

    <DataMember()> _
    Public Property dbPrice As Decimal?

    <DataMember()> _
    Public Property NaturezaDesc As String

    <DataMember()> _
    Public Property RequestTypeDesc As String

    <DataMember()> _
    Public Property DistributorName As String

    <DataMember()> _
    Public Property ChecklistName As String

    <DataMember()> _
    Public Property dbDistributorRequired As Boolean?

    <DataMember()> _
    Public Property dbInspectionType As Char?

    <DataMember()> _
    Public Property dbInspectionResult As String
        Get
            ' Maps each code to a label through BaseBusiness.GetDBString, passing a resource key
            ' and a fallback text, so a stored "P" reads back as whatever GetDBString returns for
            ' lbl_ResultPending; because serialization reads the property through Get, the label
            ' rather than the code is what gets emitted.
            Select Case _dbInspectionResult
                Case "A"
                    Return BaseBusiness.GetDBString("lbl_ResultApproved", "Aprovado")
                Case "P"
                    Return BaseBusiness.GetDBString("lbl_ResultPending", "Pendente")
                Case "F"
                    Return BaseBusiness.GetDBString("lbl_ResultFailed", "Reprovado")
                Case Else
                    ' Any other value, including Nothing or an empty string, yields String.Empty
                    ' rather than Nothing.
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            _dbInspectionResult = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStatusID_PI_StatusInformation As Integer? = Nothing

End Class
