' Stores, updates and deletes PI_ObjectAssociatedEntity rows through LINQ to SQL, giving each
' method its own BrareVio context and saving each change with SubmitChanges. Inserting an object
' entity that is active first deactivates rows sharing its establishment, service type and entity
' type, through UpdateStatus. Inserting an establishment entity instead rewrites the matching
' row's entity through UpdateEntity and inserts nothing. Updating an active row deactivates its
' siblings before the caller's copy is attached against the stored copy.
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Public Class DLAssociatedEntities : Inherits BaseData
    Public Shared Function InsertObjectAssociatedEntities(ByVal pAssociatedEntity As PI_ObjectAssociatedEntity) As Long
        Dim db As New BrareVio

        db.Connection.Open()
        Try
            Using dc As New BrareVio

                ' The query is deferred, so the Count and the ID projection below each run it
                ' against the database.
                Dim query = From OAE In dc.PI_ObjectAssociatedEntities _
                                        Where OAE.ID_PI_Establishment = pAssociatedEntity.ID_PI_Establishment _
                                             And OAE.ID_PI_TblMasterServiceType = pAssociatedEntity.ID_PI_TblMasterServiceType _
                                             And OAE.EntityType = pAssociatedEntity.EntityType

                If query.Count > 0 Then

                    ' Only an active incoming row retires existing matches, and it does so in
                    ' UpdateStatus's own context. An inactive row is inserted beside them, leaving
                    ' their Active flags untouched.
                    If pAssociatedEntity.Active = True Then
                        UpdateStatus(query.Select(Function(AE) AE.ID).ToArray)
                    End If
                End If

                dc.PI_ObjectAssociatedEntities.InsertOnSubmit(pAssociatedEntity)
                dc.SubmitChanges()
                Return pAssociatedEntity.ID

            End Using
        Catch ex As Exception
            Throw ex
        Finally
            db.Connection.Close()

        End Try
    End Function

    Public Shared Function InsertEstablishmentAssociatedEntities(ByVal pAssociatedEntity As PI_ObjectAssociatedEntity) As Long
        Dim db As New BrareVio

        db.Connection.Open()
        Try
            Using dc As New BrareVio

                ' The match here uses ID_PI_EntityType instead of the service type. An
                ' establishment therefore keeps one row per entity type and entity-type id.
                Dim query = _
                         From OAE In dc.PI_ObjectAssociatedEntities _
                         Where OAE.ID_PI_Establishment = pAssociatedEntity.ID_PI_Establishment _
                            And OAE.EntityType = pAssociatedEntity.EntityType _
                            And OAE.ID_PI_EntityType = pAssociatedEntity.ID_PI_EntityType

                If query.Count > 0 Then

                    ' If several rows match, only the first ID the query returns is changed. The
                    ' incoming CreatedUserId is recorded as the modifier, and nothing is inserted.
                    UpdateEntity(query.Select(Function(a) a.ID).FirstOrDefault, _
                                 pAssociatedEntity.ID_PI_Entity, _
                                 pAssociatedEntity.CreatedUserId)
                    ' A result of 0 tells the caller that an existing row was updated instead of a
                    ' new one being added.
                    Return 0
                End If

                dc.PI_ObjectAssociatedEntities.InsertOnSubmit(pAssociatedEntity)
                dc.SubmitChanges()
                Return pAssociatedEntity.ID
            End Using

        Catch ex As Exception
            Throw ex
        Finally
            db.Connection.Close()

        End Try
    End Function

    ''' <summary>
    ''' No duplicate check is made, so every call adds a row.
    ''' </summary>
    Public Shared Function InsertProjectEntityAssociatedEntities(ByVal pAssociatedEntity As PI_ObjectAssociatedEntity) As Long

        Try
            Using db = New BrareVio

                db.PI_ObjectAssociatedEntities.InsertOnSubmit(pAssociatedEntity)
                db.SubmitChanges()
                Return pAssociatedEntity.ID
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The query is deferred and runs only when enumerated, on a context that this method never
    ''' disposes.
    ''' </summary>
    Public Shared Function GetData() As IQueryable(Of PI_ObjectAssociatedEntity)
        Dim db As New BrareVio
        Return From a In db.PI_ObjectAssociatedEntities
    End Function

    Public Shared Function UpdateObjectAssociatedEntities(ByVal pObjectAssociated As PI_ObjectAssociatedEntity) As Long
        Using db1 As New BrareVio

        Using db As New BrareVio

            If pObjectAssociated.Active = True Then

                ' The row being updated is excluded by ID, so it is not deactivated along with its
                ' siblings.
                Dim query = From OAE In db.PI_ObjectAssociatedEntities _
                            Where OAE.ID_PI_Establishment = pObjectAssociated.ID_PI_Establishment _
                                 And OAE.ID_PI_TblMasterServiceType = pObjectAssociated.ID_PI_TblMasterServiceType _
                                 And OAE.EntityType = pObjectAssociated.EntityType _
                                 And OAE.ID <> pObjectAssociated.ID

                For Each item In query.ToList
                    item.Active = False
                Next
                db.SubmitChanges()
            End If

        End Using


        ' GetData reads through another context after the deactivations above are submitted.
        ' objPIOA is therefore the stored state that Attach compares against.
        Dim objPIOA As PI_ObjectAssociatedEntity = GetData.Where(Function(a) a.ID = pObjectAssociated.ID).FirstOrDefault

        If Not objPIOA Is Nothing Then
            ' Attach with the original lets SubmitChanges write the columns that differ between
            ' the two objects. When no stored row has this ID, nothing is saved but the ID is
            ' still returned.
            db1.PI_ObjectAssociatedEntities.Attach(pObjectAssociated, objPIOA)
            db1.SubmitChanges()
        End If
        End Using
        Return pObjectAssociated.ID

    End Function

    ''' <summary>
    ''' Each id is looked up and submitted separately. An id with no row yields an empty query and
    ''' changes nothing, and an empty array does nothing.
    ''' </summary>
    Public Shared Sub UpdateStatus(ByVal ids As Long())

        Using db As New BrareVio

            For Each item In ids

                Dim query = From a In db.PI_ObjectAssociatedEntities Where a.ID = item

                If Not query Is Nothing Then
                    For Each item1 In query
                        item1.Active = False
                    Next
                    db.SubmitChanges()
                End If
            Next

        End Using
    End Sub

    Private Shared Sub UpdateEntity(ByVal id As Long, ByVal entity As Integer, ByVal pLoginID As Integer)
        Using db As New BrareVio

            Dim objPIOA As PI_ObjectAssociatedEntity = _
                db.PI_ObjectAssociatedEntities.Where(Function(a) a.ID = id).FirstOrDefault


            If Not objPIOA Is Nothing Then
                objPIOA.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                objPIOA.ModifiedUserId = pLoginID
                objPIOA.ID_PI_Entity = entity
                db.SubmitChanges()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' For an unknown id nothing is deleted and no Return is reached, so the Long default of 0
    ''' comes back. Otherwise the deleted row's ID is returned.
    ''' </summary>
    Public Shared Function DeleteObjectAssociatedEntities(ByVal id As Long) As Long

        Dim db As New BrareVio


        Try

            Dim objPIOA As PI_ObjectAssociatedEntity = _
                (From a In db.PI_ObjectAssociatedEntities _
                Where a.ID = id _
                Select a).FirstOrDefault

            If Not objPIOA Is Nothing Then
                db.PI_ObjectAssociatedEntities.DeleteOnSubmit(objPIOA)
                db.SubmitChanges()
                Return objPIOA.ID
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' The context is disposed whether the delete succeeds, finds nothing or throws.
            db.Dispose()
        End Try
    End Function

End Class
