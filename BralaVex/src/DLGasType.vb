' Handles gas type records through LINQ to SQL: listing, fetching by ID, saving, deleting and
' counting description clashes. SaveGasType inserts when the ID is zero and otherwise updates,
' carrying the creator fields over from the stored row. CheckDuplication gives a count a caller
' can check before saving.
Imports System.Data.Linq
Imports System.Linq
Imports Data.System.Linq.DynamicQuery

Public Class DLGasType
    Inherits BaseData

    Public Function GetAllGasType() As IQueryable(Of PI_GasType)
        Dim objDataContext As New BrareVio
        ' Uses a new context rather than the shared DataContext, and the query is deferred, so it
        ' runs only when enumerated.
        Return From a In objDataContext.PI_GasTypes Select a Order By a.Description
    End Function

    Public Function SaveGasType(entityGasType As PI_GasType) As Long
        Dim objDataContext As BrareVio = DataContext
        ' An ID of zero marks an entity that has not been stored yet.
        If entityGasType.ID = 0 Then
            objDataContext.PI_GasTypes.InsertOnSubmit(entityGasType)
        Else
            Dim objectCurrent As PI_GasType = (From currentData In GetAllGasType Where currentData.ID = entityGasType.ID).FirstOrDefault()
            entityGasType.CreatorUserId = objectCurrent.CreatorUserId ' Pass out value not modified
            entityGasType.CreationDate = objectCurrent.CreationDate ' Pass out value not modified
            ' Attaching with the original lets LINQ to SQL compare the two objects and write only
            ' the columns that differ.
            objDataContext.PI_GasTypes.Attach(entityGasType, objectCurrent)
        End If
        objDataContext.SubmitChanges()
        Return entityGasType.ID
    End Function

    Function DeleteGasType(GasTypeId As Long) As String
        Try
            Dim objDataContext As BrareVio = DataContext
            Dim GasTypeDeleted = (From a In objDataContext.PI_GasTypes Where a.ID = GasTypeId).FirstOrDefault()
            objDataContext.PI_GasTypes.DeleteOnSubmit(GasTypeDeleted)
            objDataContext.SubmitChanges()
            Return GasTypeDeleted.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetGasType(GasTypeId As Long) As IQueryable(Of PI_GasType)
        Return From a In DataContext.PI_GasTypes Where a.ID = GasTypeId Select a
    End Function

    ''' <summary>
    ''' Returns how many other rows already use the description, so zero means it is free. With ID 0
    ''' every match counts. Otherwise the row itself is excluded, so renaming row 5 to its own
    ''' description gives 0.
    ''' </summary>
    Function CheckDuplication(description As String, GasTypeId As Long) As Integer
        Dim noDuplication As Integer
        If GasTypeId = 0 Then
            noDuplication = (From a In DataContext.PI_GasTypes Where a.Description = description).Count
        Else
            noDuplication = (From a In DataContext.PI_GasTypes Where a.Description = description And a.ID <> GasTypeId).Count
        End If
        Return noDuplication
    End Function

End Class
