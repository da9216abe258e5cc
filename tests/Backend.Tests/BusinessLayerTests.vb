Imports IxteVex
Imports Xunit

''' <summary>
''' The business layer (IxteVex) over the data layer and the SQL Server stand-in (connection
''' string "BralaVex.My.MySettings.ConnectionString", started by DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class BusinessLayerTests

    Public Sub New(database As DatabaseFixture)
    End Sub

    <Fact>
    Public Sub GetContactForInspection_TakesTheMostSpecificParentsMainContact()
        Dim contacts As New BLContacts
        Dim projectId As Long = New Random().Next(100000000, 999999999)
        Dim objectId As Long = projectId + 1 ' Parents of random ids keep the rows apart from other tests.
        contacts.InsertContact(New BLContacts With {.dbContactName = "Object contact", .dbRole = String.Empty, .dbType = "E", .dbParentID = objectId})
        ' The project has no contact yet: the object's contact stands for the inspection.
        Assert.Equal("Object contact", contacts.GetContactForInspection(projectId, objectId, 0, 0).dbContactName)

        contacts.InsertContact(New BLContacts With {.dbContactName = "A project contact", .dbRole = String.Empty, .dbType = "P", .dbParentID = projectId, .dbIsMainContact = False})
        contacts.InsertContact(New BLContacts With {.dbContactName = "Z main contact", .dbRole = String.Empty, .dbType = "P", .dbParentID = projectId, .dbIsMainContact = True})
        Assert.Equal("Z main contact", contacts.GetContactForInspection(projectId, objectId, 0, 0).dbContactName)

        ' Without any contact the callers get an empty one (dbID 0, no name), not Nothing.
        Dim none As BLContacts = contacts.GetContactForInspection(0, objectId + 1, 0, 0)
        Assert.Equal(0L, none.dbID)
        Assert.Null(none.dbContactName)
    End Sub

End Class
