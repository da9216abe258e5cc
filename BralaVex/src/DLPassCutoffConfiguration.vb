' Static data access for pass cutoff configurations and their detail rows, built on LINQ to SQL.
' Every method opens its own BrareVio context, so each IQueryable returned is deferred and runs
' only when the caller enumerates it. Updates first load the stored row through the Get methods
' and attach the caller's entity against it, so the ID must already exist. The two Check methods
' return counts a caller can test before saving, with an ID of 0 meaning a new record.
Imports System.Data.Linq.SqlClient
Public Class DLPassCutoffConfiguration
    Inherits BaseData

#Region "CRUD on PI_PassCutoffConfiguration"
    Public Shared Function GetAllPassCutoffConfiguration() As IQueryable(Of PI_PassCutoffConfiguration)
        Dim _BrareVio As New BrareVio
        Dim result = From a In _BrareVio.PI_PassCutoffConfigurations
                     Select a
                     Order By a.Description
        Return result
    End Function
    Public Shared Function InsertPassCutoffConfiguration(ByVal pEntity As PI_PassCutoffConfiguration) As Long
        Dim _BrareVio As New BrareVio
        ' Creation date is stamped here, so callers do not set it.
        pEntity.CreationDate = GetCurrentDateTime()
        _BrareVio.PI_PassCutoffConfigurations.InsertOnSubmit(pEntity)
        _BrareVio.SubmitChanges()
        ' ID is read after SubmitChanges, so any key value the submit writes back to the entity is
        ' what gets returned.
        Return pEntity.ID
    End Function
    Public Shared Function UpdatePassCutoffConfiguration(ByVal pEntity As PI_PassCutoffConfiguration) As Long
        Dim _BrareVio As New BrareVio
        ' The original row comes from a separate context created inside
        ' GetPassCutoffConfiguration; if no row has this ID, q is Nothing and reading its fields
        ' below throws.
        Dim q = GetPassCutoffConfiguration(pEntity.ID).FirstOrDefault
        pEntity.ModifiedDate = GetCurrentDateTime()
        ' Creator and creation date are copied from the stored row, so an update keeps who created
        ' the record and when, whatever the caller sent.
        pEntity.CreatorUserId = q.CreatorUserId
        pEntity.CreationDate = q.CreationDate
        ' Attaching with the original lets the context compare both versions and write only the
        ' columns that differ.
        _BrareVio.PI_PassCutoffConfigurations.Attach(pEntity, q)
        _BrareVio.SubmitChanges()
        Return q.ID
    End Function
    Public Shared Function GetPassCutoffConfiguration(ByVal pID As Long) As IQueryable(Of PI_PassCutoffConfiguration)
        Dim _BrareVio As New BrareVio
        Dim result = From a In _BrareVio.PI_PassCutoffConfigurations
                     Where a.ID = pID
                     Select a
                     Order By a.Description
        Return result
    End Function
    Public Shared Function DeletePassCutoffConfiguration(ByVal pId As Long) As String
        Try
            Dim _BrareVio As New BrareVio
            Dim q = (From a In _BrareVio.PI_PassCutoffConfigurations
                    Where a.ID = pId).FirstOrDefault
            _BrareVio.PI_PassCutoffConfigurations.DeleteOnSubmit(q)
            _BrareVio.SubmitChanges()
            ' The Long ID is returned converted to String.
            Return q.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes a detail row by its own ID, not by its parent configuration ID.
    ''' </summary>
    Public Shared Function DeletePassCutoffConfigurationDetails(ByVal pId As Long) As String
        Try
            Dim _BrareVio As New BrareVio
            Dim q = (From a In _BrareVio.PI_PassCutoffConfigurationDetails
                    Where a.ID = pId).FirstOrDefault
            _BrareVio.PI_PassCutoffConfigurationDetails.DeleteOnSubmit(q)
            _BrareVio.SubmitChanges()
            Return q.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function FilterPassCutoffConfiguration(ByVal pDescription As String) As IQueryable(Of PI_PassCutoffConfiguration)
        Dim _BrareVio As New BrareVio
        ' The search text is wrapped in %, so it matches anywhere in Description; an empty text
        ' gives "%%" and matches every row with a non-null description, and %, _ or [ inside
        ' pDescription act as LIKE patterns.
        Dim qry = (From a In _BrareVio.PI_PassCutoffConfigurations
                         Where SqlMethods.Like(a.Description, "%" & pDescription & "%")
                         Select a
                        ).AsQueryable
        ' qry2 passes rows through unchanged; ordering is applied last.
        Dim qry2 = (From a In qry
                   Select a).AsQueryable
        Dim result = (From a In qry2
                      Order By a.Description).AsQueryable
        Return result
    End Function
    ''' <summary>
    ''' Counts other rows with the same description; pId 0 means a new record, so no row is
    ''' excluded. A product narrows the check to that product; without one, rows of every product
    ''' count. Example: pId 5, description "A", product 3 counts rows with description "A", ID not 5
    ''' and Id_Product 3, so 0 means the name is free.
    ''' </summary>
    Public Shared Function CheckDuplicationPassCutoffConfiguration(ByVal pDescription As String, ByVal pId As Integer, ByVal pId_Product As Integer?) As Integer
        Dim _BrareVio As New BrareVio
        Dim n As Integer
        If pId = 0 Then
            If pId_Product.HasValue Then
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.Description = pDescription) AndAlso a.Id_Product.HasValue AndAlso a.Id_Product = pId_Product
                   Select a).Count
            Else
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.Description = pDescription)
                   Select a).Count
            End If

        Else
            If pId_Product.HasValue Then
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.Description = pDescription) And (a.ID <> pId) AndAlso a.Id_Product.HasValue AndAlso a.Id_Product = pId_Product
                   Select a).Count
            Else
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.Description = pDescription) And (a.ID <> pId)
                   Select a).Count
            End If
        End If

        Return n
    End Function

    ''' <summary>
    ''' Same rule as CheckDuplicationPassCutoffConfiguration, applied to SortOrder instead of
    ''' Description, so a result of 0 means the position is unused within the chosen scope.
    ''' </summary>
    Public Shared Function CheckSortOrderDuplicationPassCutoffConfiguration(ByVal sortOrder As Integer, ByVal pId As Integer, ByVal pId_Product As Integer?) As Integer
        Dim _BrareVio As New BrareVio
        Dim n As Integer
        If pId = 0 Then
            If pId_Product.HasValue Then
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.SortOrder = sortOrder) AndAlso a.Id_Product.HasValue AndAlso a.Id_Product = pId_Product
                   Select a).Count
            Else
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.SortOrder = sortOrder)
                   Select a).Count
            End If

        Else
            If pId_Product.HasValue Then
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.SortOrder = sortOrder) And (a.ID <> pId) AndAlso a.Id_Product.HasValue AndAlso a.Id_Product = pId_Product
                   Select a).Count
            Else
                n = (From a In _BrareVio.PI_PassCutoffConfigurations
                   Where (a.SortOrder = sortOrder) And (a.ID <> pId)
                   Select a).Count
            End If
        End If

        Return n
    End Function
#End Region
#Region "CRUD on PI_PassCutoffConfigurationDetails"
    Public Shared Function GetAllPassCutoffConfigurationDetails() As IQueryable(Of PI_PassCutoffConfigurationDetail)
        Dim _BrareVio As New BrareVio
        Dim result = From a In _BrareVio.PI_PassCutoffConfigurationDetails
                     Select a
        Return result
    End Function
    ''' <summary>
    ''' Unlike the configuration insert, no creation date is stamped here.
    ''' </summary>
    Public Shared Function InsertPassCutoffConfigurationDetails(ByVal pEntity As PI_PassCutoffConfigurationDetail) As Long
        Dim _BrareVio As New BrareVio
        _BrareVio.PI_PassCutoffConfigurationDetails.InsertOnSubmit(pEntity)
        _BrareVio.SubmitChanges()
        Return pEntity.ID
    End Function
    Public Shared Function UpdatePassCutoffConfigurationDetails(ByVal pEntity As PI_PassCutoffConfigurationDetail) As Long
        Dim _BrareVio As New BrareVio
        ' The stored detail is loaded as the original for Attach, so only changed columns are
        ' written.
        Dim q = GetPassCutoffConfigurationDetailById(pEntity.ID).FirstOrDefault
        _BrareVio.PI_PassCutoffConfigurationDetails.Attach(pEntity, q)
        _BrareVio.SubmitChanges()
        ' q was looked up by pEntity.ID, so this returns the same ID.
        Return q.ID
    End Function
    ''' <summary>
    ''' Filters by the parent configuration ID and returns all details of one configuration;
    ''' GetPassCutoffConfigurationDetailById filters by the detail's own ID.
    ''' </summary>
    Public Shared Function GetPassCutoffConfigurationDetails(ByVal pID As Long) As IQueryable(Of PI_PassCutoffConfigurationDetail)
        Dim _BrareVio As New BrareVio
        Dim result = From a In _BrareVio.PI_PassCutoffConfigurationDetails
                     Where a.ID_PI_PassCutoffConfiguration = pID
        Return result
    End Function
    Public Shared Function GetPassCutoffConfigurationDetailById(ByVal pID As Long) As IQueryable(Of PI_PassCutoffConfigurationDetail)
        Dim _BrareVio As New BrareVio
        Dim result = From a In _BrareVio.PI_PassCutoffConfigurationDetails
                     Where a.ID = pID
        Return result
    End Function
#End Region

End Class
