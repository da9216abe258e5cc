' Provides shared query, insert, update, duplicate-count and delete operations for PI_RequestType
' rows. GetData returns a deferred query, which the string overload narrows and UpdateData uses to
' load the stored row. InsertData, UpdateData and CheckDuplicate each open their own BrareVio,
' while DeleteRequestType uses the inherited DataContext.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic

Public Class DLRequestType
    Inherits BaseData

    Public Shared Function GetData() As IQueryable(Of PI_RequestType)
        ' Each call creates a new BrareVio, so the rows returned are not tracked by the
        ' context that saves changes.
        Dim db As New BrareVio
        Dim result As IQueryable(Of PI_RequestType) = From a In db.PI_RequestTypes
        Return result

    End Function

    Public Shared Function GetData(ByVal filterCondition As String) As IQueryable(Of PI_RequestType)
        If Not String.IsNullOrEmpty(filterCondition) Then
            ' System.Linq.Dynamic parses the condition against PI_RequestType members, for example
            ' "ID > 5". A null or empty condition returns the unfiltered query.
            Return GetData().Where(filterCondition)
        Else
            Return GetData()
        End If
    End Function

    Public Shared Function InsertData(ByVal requestType As PI_RequestType) As Long
        Dim db As New BrareVio
        db.PI_RequestTypes.InsertOnSubmit(requestType)
        db.SubmitChanges()
        ' ID is read after SubmitChanges, so it holds the key the database assigned.
        Return requestType.ID
    End Function

    Public Shared Function UpdateData(ByVal requestType As PI_RequestType) As Long
        Dim db As New BrareVio
        Dim update As PI_RequestType = (From a In GetData()
                                       Where a.ID = requestType.ID).FirstOrDefault()
        ' Passing the loaded row as the original lets SubmitChanges compare members and write only
        ' the changed columns.
        db.PI_RequestTypes.Attach(requestType, update)
        db.SubmitChanges()
        Return requestType.ID
    End Function

    Public Shared Function CheckDuplicate(ByVal productId As Integer, ByVal description As String, ByVal ID As Long) As Integer
        Dim count As Integer
        Dim db As New BrareVio
        ' ID 0 marks a new record, so every match counts. Otherwise the record itself is excluded,
        ' so saving it unchanged gives 0.
        If ID = 0 Then
            count = (From a In db.PI_RequestTypes
                                Where a.PIServiceTypeId_PI_tblMasterServiceType = productId
                                Where a.Description = description).Count
        Else
            count = (From a In db.PI_RequestTypes
                               Where a.PIServiceTypeId_PI_tblMasterServiceType = productId
                               Where a.Description = description
                                Where a.ID <> ID).Count
        End If
        Return count
    End Function

    Public Shared Function DeleteRequestType(ByVal RequestTypeID As Long) As Long
        Try
            Dim db As BrareVio = DataContext
            Dim requestTypeToDelete = (From a In db.PI_RequestTypes
                               Where a.ID = RequestTypeID
                               Select a).FirstOrDefault
            db.PI_RequestTypes.DeleteOnSubmit(requestTypeToDelete)
            db.SubmitChanges()
            Return requestTypeToDelete.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
