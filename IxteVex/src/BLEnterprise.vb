' Maps enterprise records between storage and a data-contract business object. Lists and single
' lookups read from the XML source exposed by BralaVex.XMLReader. Per-user lookups join the
' user-to-enterprise links with the data-layer enterprise list. Inserts go through DLEnterprise.
' Updates load and save the row through a BrareVio context.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Linq

<DataContract()>
Public Class BLEnterprise
    Inherits BaseBusiness

    <DataMember()>
    Public Property Id As Integer

    <DataMember()>
    Public Property EnterpriseName As String

    <DataMember()>
    Public Property Description As String

    <DataMember()>
    Public Property HeaderImage As String


    ''' <summary>
    ''' Copies name, description and header image into a new Enterprise entity and passes it to
    ''' DLEnterprise.InsertEnterprise. Id is not copied, and True is returned whenever that call
    ''' does not throw.
    ''' </summary>
    Public Shared Function InsertEnterprise(ByVal enterprise As BLEnterprise) As Boolean

        Dim objenterprise As New Enterprise
        objenterprise.EnterpriseName = enterprise.EnterpriseName
        objenterprise.Description = enterprise.Description
        objenterprise.HeaderImage = enterprise.HeaderImage

        DLEnterprise.InsertEnterprise(objenterprise)
        Return True

    End Function

    Public Shared Function GetEnterpriseDetails() As List(Of BLEnterprise)
        Dim enterprise As New List(Of BLEnterprise)
        Dim xml As New BralaVex.XMLReader

        ' Builds one BLEnterprise per XML element by reading its child elements' text. The Id text
        ' is converted to Integer, so non-numeric text throws, and a missing child element makes
        ' .Value fail on Nothing.
        Return (From e In xml.GetEnterprise() _
                Select New BLEnterprise With
                {.Id = e.Element("Id").Value, _
                .HeaderImage = e.Element("HeaderImage").Value,
                .EnterpriseName = e.Element("EnterpriseName").Value, _
                    .Description = e.Element("Description").Value}).ToList

    End Function

    Public Shared Function GetEnterpriseById(ByVal Id As Integer) As BLEnterprise
        Dim enterpriseDetails As New BLEnterprise
        ' Matches by comparing the Id child's text with the number's string form, so "7" matches 7
        ' but "07" does not; the first match wins.
        Dim enterprise As XElement = (From e In New BralaVex.XMLReader().GetEnterprise Where e.Element("Id") = Id.ToString()).FirstOrDefault()
        ' When nothing matches, a new empty object with Id 0 is returned instead of Nothing, so
        ' callers must check Id to detect absence.
        If enterprise Is Nothing Then Return enterpriseDetails
        enterpriseDetails.Id = enterprise.Element("Id")
        enterpriseDetails.HeaderImage = enterprise.Element("HeaderImage")
        enterpriseDetails.Description = enterprise.Element("Description")
        enterpriseDetails.EnterpriseName = enterprise.Element("EnterpriseName")
        Return enterpriseDetails


    End Function

    Public Shared Function UpdateEnterprise(ByVal enterprise As BLEnterprise) As Boolean
        Dim data As New Enterprise
        Dim db As New BrareVio
        Dim a = (From d In db.Enterprises Where d.Id = enterprise.Id).FirstOrDefault
        ' False means no row has this Id. Otherwise the tracked row's fields are overwritten, and
        ' SubmitChanges writes them back in one call.
        If a Is Nothing Then Return False
        a.EnterpriseName = enterprise.EnterpriseName
        a.Description = enterprise.Description
        a.HeaderImage = enterprise.HeaderImage
        db.SubmitChanges()

        Return True


    End Function

    Public shared Function GetEnterpriseByUser(ByVal userId as Integer) as List(Of BLEnterprise)
        Dim enterpriseUserList = new List(Of BLEnterprise)
        
        ' Collects the enterprise ids linked to the user; if there are none, the result below is
        ' an empty list.
        Dim userEnterpriseIds = (From a In BralaVex.DLUserEnterprise.GetUserEnterpriseByUser (userId) Select a.EnterpriseId).ToList()
        
        ' Filters the full enterprise list down to the linked ids, so an id linked twice still
        ' yields each enterprise row once.
        Return (From a In BralaVex.DLEnterprise.GetEnterprise() Where userEnterpriseIds.Contains(a.Id) Select new BLEnterprise() with {
                .Id = a.Id,
                .HeaderImage = a.HeaderImage,
                .EnterpriseName = a.EnterpriseName,
                .Description = a.Description
                } ) .ToList
    End Function
End Class
