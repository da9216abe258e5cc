''' <summary>
''' Reads and writes contact rows through a LINQ to SQL context, always filtered by a type string
''' and usually by a parent id. Each method makes its own BrareVio context. GetData builds a
''' deferred query sorted by name, and GetContact narrows it to one id. UpdateContact uses
''' GetContact to load the stored row, then attaches the caller's object to a new context.
''' CheckDuplicationContact counts same-name rows under the same type and parent.
''' </summary>
Public Class DLContacts
    Inherits BaseData

    Public Shared Function GetData(ByVal p_intPatentId As Long, ByVal p_strType As String) As IQueryable(Of PI_Contact)
        Dim db As New BrareVio
        ' A Long compared with Nothing tests for 0, so a parent id of 0 returns contacts of that
        ' type under every parent.
        If p_intPatentId = Nothing Then
            Return From a In db.PI_Contacts _
                     Where a.Type = p_strType _
                     Order By a.ContactName
        Else
            Return From a In db.PI_Contacts _
                     Where a.Type = p_strType And a.ParentID = p_intPatentId _
                     Order By a.ContactName
        End If

    End Function

    Public Shared Function InsertContact(ByVal pEntityContactDetails As PI_Contact) As Int64
        Dim db As New BrareVio
        db.PI_Contacts.InsertOnSubmit(pEntityContactDetails)
        db.SubmitChanges()
        ' The ID is read after SubmitChanges so that any key the database assigns on insert is
        ' returned.
        Return pEntityContactDetails.ID
    End Function

    Public Shared Function GetContact(ByVal p_intParentId As Int64, ByVal p_strType As String, ByVal p_intContactId As Int64) As IQueryable(Of PI_Contact)
        ' A contact id of 0 returns the whole list for the type and parent rather than one row.
        If p_intContactId = Nothing Then
            Return GetData(p_intParentId, p_strType)
        Else
            Return From a In GetData(p_intParentId, p_strType) Where a.ID = p_intContactId
        End If
    End Function

    Public Shared Function UpdateContact(ByVal pContact As PI_Contact) As Int64
        Dim db As BrareVio = New BrareVio
        Dim existingContact As PI_Contact = (From a In GetContact(pContact.ParentID, pContact.Type, pContact.ID)).FirstOrDefault
        If existingContact IsNot Nothing Then
            ' The creator and creation date are copied from the stored row so an update cannot
            ' overwrite them with whatever the caller sent.
            pContact.CreatedUserId = existingContact.CreatedUserId
            pContact.CreationDate = existingContact.CreationDate
            ' Attaching with the stored row as the original lets the context compare the two and
            ' write only the columns that changed.
            db.PI_Contacts.Attach(pContact, existingContact)
            db.SubmitChanges()
        End If
        ' The id is returned even when no stored row matched and nothing was saved.
        Return pContact.ID
    End Function

    Public Shared Function CheckDuplicationContact(ByVal pContactName As String, ByVal pContactId As Int64, ByVal p_strType As String, ByVal pParentID As Int64) As Int64
        Dim db As New BrareVio
        ' An id of 0 means a contact not yet saved, so every same-name row counts. Otherwise the
        ' contact's own row is left out, and a rename to its current name counts 0.
        If pContactId = Nothing Then
            Return (From a In db.PI_Contacts
                         Where a.ContactName = pContactName _
                         And a.Type = p_strType _
                         And a.ParentID = pParentID
                         Select a).Count
        Else
            Return (From a In db.PI_Contacts
                         Where a.ContactName = pContactName _
                         And a.ID <> pContactId _
                         And a.Type = p_strType _
                         And a.ParentID = pParentID
                         Select a).Count
        End If

    End Function

    Public Shared Function DeleteContact(ByVal pContactId As Int64) As Int64
        Dim db As New BrareVio
        Dim obj As PI_Contact = (From a In db.PI_Contacts
                    Where a.ID = pContactId
                    Select a).FirstOrDefault()
        If obj IsNot Nothing Then
            db.PI_Contacts.DeleteOnSubmit(obj)
            db.SubmitChanges()
        End If
        ' The given id is returned whether or not a row was found and deleted.
        Return pContactId
    End Function

End Class
