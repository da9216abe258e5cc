Imports System.Web
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLEntity
    Inherits BaseData

    ' <summary>
    ' Get All the PI_Entity.
    ' </summary>
    ' <returns>Returns IQueryable PI_Entity Type</returns>
    Public Shared Function GetData() As IQueryable(Of PI_Entity)
        Dim objData As New BrareVio
        ' Rows are ordered by last change, newest first, with CreationDate standing in when
        ' ModifiedDate is null. The query is deferred and runs only when the caller enumerates
        ' it.
        Dim pEntityList = From pEntities In (From pEntity In objData.PI_Entities Select pEntity).Distinct().AsQueryable()
                          Order By If(pEntities.ModifiedDate.HasValue, pEntities.ModifiedDate, pEntities.CreationDate) Descending
        Return pEntityList
    End Function

    ' <summary>
    ' Insert The PI_Entity.
    ' </summary>
    ' <returns>Inserted PI_Entity's ID</returns>
    Public Shared Function InsertPIEntity(ByVal pEntityDetails As PI_Entity) As Long
        Dim objData As New BrareVio
        ' The connection is opened once so the type lookup and both SubmitChanges calls share
        ' it. Finally always closes it.
        objData.Connection.Open()
        Try
            With pEntityDetails
                ' A type ID of 0 means unset. It defaults to the type whose EntityType is "C",
                ' or stays 0 if no such type exists.
                If .ID_PI_EntityType = 0 Then
                    .ID_PI_EntityType = (From pEntType In objData.PI_EntityTypes
                                         Where pEntType.EntityType = "C"
                                         Select pEntType.ID).FirstOrDefault
                End If
            End With
            objData.PI_Entities.InsertOnSubmit(pEntityDetails)
            objData.SubmitChanges()

            ' The ID is only assigned by the first SubmitChanges. A blank or "0" code can
            ' therefore take the ID only through a second update, after the row already
            ' exists.
            If pEntityDetails.Code = String.Empty OrElse pEntityDetails.Code = "0" Then
                pEntityDetails.Code = pEntityDetails.ID
                objData.SubmitChanges()
            End If
            Return pEntityDetails.ID
        Catch ex As Exception
            Throw ex
        Finally
            objData.Connection.Close()
        End Try
    End Function

    ' <summary>
    ' Update The PI_Entity.
    ' </summary>
    ' <returns>Updated PI_Entity's ID</returns>
    Public Shared Function UpdatePIEntity(ByVal pEntityDetails As PI_Entity) As Long
        Dim objData As New BrareVio
        With pEntityDetails
            If .ID_PI_EntityType = 0 Then
                .ID_PI_EntityType = (From pEntType In objData.PI_EntityTypes
                                     Where pEntType.EntityType = "C"
                                     Select pEntType.ID).FirstOrDefault
            End If
        End With
        ' The stored row comes from another data context. It is not tracked here, so Attach
        ' can use it as the original values. A row with this ID must exist, or the lines below
        ' throw on Nothing.
        Dim objOldPIEntity As PI_Entity = GetEntity(pEntityDetails.ID).FirstOrDefault
        pEntityDetails.ModifiedDate = GetCurrentDateTime(Nothing, 0)
        ' Code and Erp_ClientCode keep their stored values when the caller leaves them blank.
        ' The creator and creation date are always taken from the stored row.
        If pEntityDetails.Code = String.Empty Or pEntityDetails.Code = "0" Then
            pEntityDetails.Code = objOldPIEntity.Code
        End If
        pEntityDetails.CreatorUserId = objOldPIEntity.CreatorUserId
        pEntityDetails.CreationDate = objOldPIEntity.CreationDate
        If String.IsNullOrEmpty(pEntityDetails.Erp_ClientCode) Then
            pEntityDetails.Erp_ClientCode = objOldPIEntity.Erp_ClientCode
        End If
        ' LINQ to SQL compares the current values with the stored ones to decide which columns
        ' the UPDATE writes.
        objData.PI_Entities.Attach(pEntityDetails, objOldPIEntity)
        objData.SubmitChanges()
        Return pEntityDetails.ID
    End Function

    ''' <summary>
    ''' This is an instance method using the inherited DataContext. Any failure rolls back the
    ''' whole batch and returns False instead of throwing.
    ''' </summary>
    Public Function UpdateAllPIEntities(pEntities As List(Of PI_Entity)) As Boolean
        Dim objData As BrareVio = DataContext
        Dim transaction As System.Data.Common.DbTransaction = Nothing
        Try
            ' Open a connection to the database.
            objData.Connection.Open()

            ' Start a transaction.
            transaction = objData.Connection.BeginTransaction()

            ' Enlist the transaction.
            objData.Transaction = transaction

            ' AttachAll adds the entities as unchanged. Refresh with KeepCurrentValues then
            ' loads the database values as originals, so SubmitChanges writes the differences.
            objData.PI_Entities.AttachAll(pEntities)
            objData.Refresh(RefreshMode.KeepCurrentValues, objData.PI_Entities)
            objData.SubmitChanges()
            ' Commit it all.
            transaction.Commit()
        Catch ex As Exception
            If transaction IsNot Nothing Then transaction.Rollback()
            objData.Connection.Close()
            Return False
        End Try
        objData.Connection.Close()
        Return True
    End Function

    ' <summary>
    ' Get a PI_Entity for specific EntityId. 
    ' </summary>
    ' <param name="pEntityId">Specific PI_Entity's Id.</param>
    ' <returns>Returns IQueryable PI_Entity Type</returns>
    Public Shared Function GetEntity(ByVal pEntityId As Long) As IQueryable(Of PI_Entity)
        Dim objData As New BrareVio
        Dim pEntityDetails = From pEntity In objData.PI_Entities
                             Where pEntity.ID = pEntityId
                             Select pEntity
        Return pEntityDetails
    End Function

    ' <summary>
    ' To Check Duplication in PI_Entity for NIF.
    ' </summary>
    ' <returns>MultipleCount of PI_Entity[less than or equl to 0 than not dublicate] </returns>
    Public Shared Function CheckDuplicationPIEntityForNIF(ByVal pEntityNIF As String, ByVal pEntityId As Long, ByVal pEntityTypeId As Integer) As Long
        Dim objData As New BrareVio
        Dim dupCount As Integer
        ' An ID of 0 marks a new entity, so no row is excluded. Otherwise the entity's own row
        ' is left out, so saving an unchanged NIF does not count as a duplicate. The NIF check
        ' applies only within the given entity type, and only the argument is trimmed.
        If pEntityId = 0 Then
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                  Where pEntity.NIF = Trim(pEntityNIF) AndAlso pEntity.ID_PI_EntityType = pEntityTypeId
                                  Select pEntity
            dupCount = duplicateEntity.Count()
        Else
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                 Where pEntity.NIF = Trim(pEntityNIF) AndAlso pEntity.ID_PI_EntityType = pEntityTypeId And pEntity.ID <> pEntityId
                                 Select pEntity
            dupCount = duplicateEntity.Count()
        End If
        ' This is the number of other matching rows. 0 means no duplicate.
        Return dupCount
    End Function
    ' <summary>
    ' To Check Duplication in Pi_Entities for Code.
    ' </summary>
    ' <param name="pEntityCode">specific Pi_Entities's code for check duplicasion for exist code.</param>
    ' <returns>MultipleCount of Pi_Entities for exist Code(less than or equl to 0 than not dublicate)</returns>
    Public Shared Function CheckDuplicationPIEntityForCode(ByVal pEntityCode As String, ByVal pEntityId As Long) As Long
        Dim objData As New BrareVio
        Dim dupCount As Integer
        ' The code check spans all entity types and does not trim the argument.
        If pEntityId = 0 Then
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                  Where pEntity.Code = pEntityCode
                                  Select pEntity
            dupCount = duplicateEntity.Count()
        Else
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                 Where pEntity.Code = pEntityCode And pEntity.ID <> pEntityId
                                 Select pEntity
            dupCount = duplicateEntity.Count()
        End If

        Return dupCount
    End Function

    ' <summary>
    ' To Check Duplication in PI_Entity for EntityName. 
    ' </summary>
    ' <param name="pEntityName">PI_Entity's EntityName.</param>
    ' <returns>Multiple Count PI_Entity [less than or equal to 0 than not duplicate]</returns>
    Public Shared Function CheckDuplicationPIEntityForName(ByVal pEntityName As String, ByVal pEntityId As Long) As Long
        Dim objData As New BrareVio
        Dim dupCount As Integer
        If pEntityId = 0 Then
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                  Where pEntity.Name = pEntityName
                                  Select pEntity
            dupCount = duplicateEntity.Count()
        Else
            Dim duplicateEntity = From pEntity In objData.PI_Entities
                                 Where pEntity.Name = pEntityName And pEntity.ID <> pEntityId
                                 Select pEntity
            dupCount = duplicateEntity.Count()
        End If

        Return dupCount
    End Function

    ' <summary>
    ' Delete the PI_Entity.
    ' </summary>
    ' <returns>Deleted PI_Entity's ID</returns>
    Public Shared Function DeletePIEntity(ByVal pEntityId As Long, ByRef ID_PI_EntityType As Long) As Long
        Dim objData As New BrareVio
        Try
            Dim deleteEntity = (From pEntity In objData.PI_Entities
                               Where pEntity.ID = pEntityId
                               Select pEntity).FirstOrDefault

            ' The type is handed back through ByRef before the row is deleted. If no row
            ' matches, deleteEntity is Nothing and this line throws.
            ID_PI_EntityType = deleteEntity.ID_PI_EntityType

            objData.PI_Entities.DeleteOnSubmit(deleteEntity)
            objData.SubmitChanges()
            Return deleteEntity.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' <summary>
    ' Filter the data of PI_Entity according to SearchText. 
    ' </summary>
    ' <param name="pbEntityCode">Check Entity Have Boolean Value For EntityCode is True Or False.</param>    
    ' <param name="pbEntityName">Check Entity Have Boolean Value For EntityName is True Or False.</param>
    ' <param name="pbEntityNIF">Check Entity Have Boolean Value For EntityNIF is True Or False.</param>
    ' <param name="psSearchText">Filter data according to SearchText.</param>
    ' <returns>Returns IQueryable PI_Entity Type according to SearchText</returns>
    Public Shared Function FilterEntity(ByVal pbEntityCode As Boolean, ByVal pbEntityName As Boolean, ByVal pbEntityNIF As Boolean, ByVal psSearchText As String) As IQueryable(Of PI_Entity)
        Dim objEntities As IQueryable(Of PI_Entity) = DLEntity.GetData

        ' Selected fields combine with AND, so a row must contain the text in every chosen
        ' field. With no flag set, all rows are returned. The text goes into the LIKE pattern
        ' unchanged, so % and _ in it act as wildcards.
        If pbEntityCode Then
            objEntities = objEntities.Where(Function(a) SqlMethods.Like(a.Code, "%" & psSearchText & "%")).Select(Function(a) a)
        End If

        If pbEntityName Then
            objEntities = objEntities.Where(Function(a) SqlMethods.Like(a.Name, "%" & psSearchText & "%")).Select(Function(a) a)
        End If

        If pbEntityNIF Then
            objEntities = objEntities.Where(Function(a) SqlMethods.Like(a.NIF, "%" & psSearchText & "%")).Select(Function(a) a)
        End If

        ' Ordering by Code replaces the date ordering from GetData.
        objEntities = objEntities.Select(Function(a) a).OrderBy(Function(a) a.Code)

        Return objEntities
    End Function
End Class
