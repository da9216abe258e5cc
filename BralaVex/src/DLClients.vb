Imports System.Data.Common

''' <summary>
''' Data access for the clients (DormeVelClientBasic) and, on insert and delete, their addresses.
''' </summary>
Public Class DLClients
    Inherits BaseData

    Public Shared Function GetAllClients() As IQueryable(Of DormeVelClientBasic)
        Return From a In DataContext.DormeVelClientBasics
               Select a
               Order By a.ClientName
    End Function

    ''' <summary>
    ''' How many other clients (not clientId) have this code; 0 means no duplicate.
    ''' </summary>
    Public Shared Function CheckDuplicationForClientCode(ByVal clientCode As String, ByVal clientId As Integer) As Integer
        Return (From a In DataContext.DormeVelClientBasics
                Where a.ClientCode = clientCode AndAlso a.ClientID <> clientId).Count()
    End Function

    ''' <summary>
    ''' How many other clients (not clientId) have this name; 0 means no duplicate.
    ''' </summary>
    Public Shared Function CheckDuplicateForClientName(ByVal clientName As String, ByVal clientId As Integer) As Integer
        Return (From a In DataContext.DormeVelClientBasics
                Where a.ClientName = clientName AndAlso a.ClientID <> clientId).Count()
    End Function

    ''' <summary>
    ''' Inserts the client and its address in one transaction and returns the new client id.
    ''' </summary>
    Public Shared Function InsertClientDetailsandAddress(ByVal entityClient As DormeVelClientBasic, ByVal entityClientAddress As DormeVelClientAddress) As String
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans
            dc.DormeVelClientBasics.InsertOnSubmit(entityClient)
            dc.SubmitChanges()
            entityClientAddress.ClientId = entityClient.ClientID
            dc.DormeVelClientAddresses.InsertOnSubmit(entityClientAddress)
            dc.SubmitChanges()
            trans.Commit()
            Return entityClient.ClientID.ToString()
        Catch ex As Exception
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            Throw ex
        Finally
            dc.Connection.Close()
        End Try
    End Function

    Public Shared Function UpdateClients(ByVal entityClient As DormeVelClientBasic) As Long
        With DataContext
            ' The id must exist. Creator and creation date keep their stored values.
            Dim original As DormeVelClientBasic = (From a In DataContext.DormeVelClientBasics Where a.ClientID = entityClient.ClientID).FirstOrDefault
            entityClient.CreatorUserId = original.CreatorUserId
            entityClient.CreationDate = original.CreationDate
            .DormeVelClientBasics.Attach(entityClient, original)
            .SubmitChanges()
        End With
        Return entityClient.ClientID
    End Function

    ''' <summary>
    ''' Deletes the client's addresses and then the client, in one transaction.
    ''' </summary>
    Public Shared Function DeleteClientDetailsandAddress(ByVal clientId As Long) As String
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans
            dc.DormeVelClientAddresses.DeleteAllOnSubmit(From a In dc.DormeVelClientAddresses Where a.ClientId = clientId)
            dc.SubmitChanges()
            ' The id must exist; DeleteOnSubmit does not accept Nothing.
            Dim client = (From a In dc.DormeVelClientBasics Where a.ClientID = clientId).FirstOrDefault
            dc.DormeVelClientBasics.DeleteOnSubmit(client)
            dc.SubmitChanges()
            trans.Commit()
            Return client.ClientID.ToString()
        Catch ex As Exception
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            Throw ex
        Finally
            dc.Connection.Close()
        End Try
    End Function

End Class
