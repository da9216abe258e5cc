' Data-access helpers that read, insert, update and delete client address rows through LINQ to
' SQL, using the DataContext supplied by BaseData. Read methods return deferred IQueryable
' results, so their SQL runs only when the caller enumerates them. Each write opens the context's
' connection and starts a transaction. It assigns that transaction to dc.Transaction so
' SubmitChanges runs inside it, commits on success, and rolls back and rethrows on error. Once the
' connection has been opened, Finally closes it.
Imports System.Data.Common
Imports System.Data.Linq.SqlClient

Public Class DLClientAddress
    Inherits BaseData

    ''' <summary>
    ''' A clientID of 0 returns the addresses of all clients; any other value returns only that
    ''' client's. Rows sort newest first by ModifiedDate, falling back to CreationDate for rows
    ''' never modified, so a row created today comes before one last edited yesterday.
    ''' </summary>
    Public Shared Function GetAllClientAddress(Optional clientID As Integer = 0) As IQueryable(Of DormeVelClientAddress)
        If clientID <> 0 Then
            Return (From a In DataContext.DormeVelClientAddresses Where a.ClientId = clientID Order By If(a.ModifiedDate Is Nothing, a.CreationDate, a.ModifiedDate.Value) Descending Select a).AsQueryable()
        Else
            Return (From a In DataContext.DormeVelClientAddresses Order By If(a.ModifiedDate Is Nothing, a.CreationDate, a.ModifiedDate.Value) Descending Select a).AsQueryable()
        End If
    End Function

    Public Shared Function InsertClientAddress(entityClientAddress As DormeVelClientAddress) As Long
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans
            dc.DormeVelClientAddresses.InsertOnSubmit(entityClientAddress)
            dc.SubmitChanges()
            trans.Commit()
            Return entityClientAddress.ClientAddressId
        Catch ex As Exception
            If Not (trans Is Nothing) AndAlso Not (trans Is "") Then
                trans.Rollback()
                Throw ex
            Else
                ' Reached only when the failure happened before BeginTransaction returned, so
                ' there is nothing to roll back and 0 is returned instead of an id.
                Return 0
            End If
        Finally
            dc.Connection.Close()
        End Try
    End Function

    Public Shared Function UpdateClientAddress(entityClientAddress As DormeVelClientAddress) As Long
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans
            Dim cla As DormeVelClientAddress
            cla = GetClientAddress(entityClientAddress.ClientAddressId).FirstOrDefault
            ' The stored row supplies PrintingAddress, CreationDate and CreatorUserId, so the
            ' caller's values for these are replaced and an update never changes them. An id with
            ' no stored row leaves cla as Nothing, and the resulting exception rolls the
            ' transaction back.
            entityClientAddress.PrintingAddress = cla.PrintingAddress
            entityClientAddress.CreationDate = cla.CreationDate
            entityClientAddress.CreatorUserId = cla.CreatorUserId
            ' Attaching with cla as the original state lets SubmitChanges compare the two objects
            ' and update only the columns that differ.
            dc.DormeVelClientAddresses.Attach(entityClientAddress, cla)
            cla = (From lobj In dc.DormeVelClientAddresses
                              Where lobj.ClientAddressId = entityClientAddress.ClientAddressId
                              Select lobj).SingleOrDefault
            dc.SubmitChanges()
            trans.Commit()
            Return cla.ClientAddressId
        Catch ex As Exception
            If Not (trans Is Nothing) AndAlso Not (trans Is "") Then
                trans.Rollback()
                Throw ex
            Else
                Return 0
            End If
        Finally
            dc.Connection.Close()
        End Try
    End Function

    Public Shared Function GetClientAddress(clientaddressid As Long) As IQueryable(Of DormeVelClientAddress)
        Return (From a In DataContext.DormeVelClientAddresses Where a.ClientAddressId = clientaddressid Select a).AsQueryable()
    End Function

    Public Shared Function DeleteClientAddress(clientaddressid As Long, Optional clientid As Long = 0) As String
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans
            Dim clobj As DormeVelClientAddress
            ' With clientid 0 the address id alone picks the row; otherwise both ids must match,
            ' so an address belonging to another client is not found. No match leaves clobj as
            ' Nothing and the call fails instead of returning an id.
            If clientid = 0 Then
                clobj = (From a In dc.DormeVelClientAddresses Where a.ClientAddressId = clientaddressid Select a).FirstOrDefault
                dc.DormeVelClientAddresses.DeleteOnSubmit(clobj)
                dc.SubmitChanges()
            Else
                clobj = (From a In dc.DormeVelClientAddresses Where a.ClientId = clientid And a.ClientAddressId = clientaddressid Select a).FirstOrDefault
                dc.DormeVelClientAddresses.DeleteOnSubmit(clobj)
                dc.SubmitChanges()
            End If
            trans.Commit()
            ' The Long id is converted to its string form for the String result.
            Return clobj.ClientAddressId
        Catch ex As Exception
            If Not (trans Is Nothing) AndAlso Not (trans Is "") Then
                trans.Rollback()
                Throw ex
            Else
                Return Nothing
            End If
        Finally
            dc.Connection.Close()
        End Try
    End Function

    Public Shared Function CheckDependencyForClientAddress(clientaddresId As Integer) As IQueryable(Of DormeVelClientAddress)
        ' Id 0 yields Nothing rather than an empty query, so callers must test for Nothing before
        ' enumerating.
        If clientaddresId <> 0 Then
            Return (From a In DataContext.DormeVelClientAddresses Where a.ClientAddressId = clientaddresId Select a).AsQueryable
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function UpdateClientAddressforMainAddress(clientaddresId As Integer, ismainaddress As Boolean) As Integer
        Dim trans As DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            trans = dc.Connection.BeginTransaction()
            dc.Transaction = trans

            ' SingleOrDefault throws if more than one row matches. No match leaves clAddress as
            ' Nothing, so the next line fails and the transaction rolls back. Only this row's flag
            ' is set; the client's other addresses keep theirs.
            Dim clAddress = (From a In dc.DormeVelClientAddresses Where a.ClientAddressId = clientaddresId).SingleOrDefault
            clAddress.IsMainAddress = ismainaddress
            dc.SubmitChanges()
            trans.Commit()

            Return clAddress.ClientId
        Catch ex As Exception
            If Not (trans Is Nothing) AndAlso Not (trans Is "") Then
                trans.Rollback()
                Throw ex
            Else
                Return Nothing
            End If
        Finally
            dc.Connection.Close()
        End Try
    End Function

End Class
