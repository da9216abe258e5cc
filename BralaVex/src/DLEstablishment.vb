''' <summary>
''' Inserts, queries, updates, checks for duplicates and deletes establishment records through LINQ
''' to SQL contexts. Many shared methods build their own BrareVio context, while others use the
''' DataContext from BaseData. A method that returns IQueryable only builds the query: it runs when
''' enumerated, against the context it was built on. UpdateEstablishment uses GetData to load the
''' stored row as the original values for Attach. DeleteEstablishment refuses to delete while
''' DormeVelAgendamentors or DormeVelProjectObjects rows reference the establishment, and removes
''' the linked attribute and document rows with it in one submit.
''' </summary>
Public Class DLEstablishment
    Inherits BaseData

#Region "Add"
    Public Shared Function InsertEstablishment(ByVal pEstablishment As PI_Establishment) As Long
        Dim obj As New BrareVio()
        ' The connection is opened explicitly for the insert, and Finally closes it whether the
        ' submit succeeds or throws.
        obj.Connection.Open()
        Try
            obj.PI_Establishments.InsertOnSubmit(pEstablishment)
            obj.SubmitChanges()
            ' The ID is read after SubmitChanges, so any value the mapping syncs back from the
            ' database on insert is what the caller receives.
            Return pEstablishment.ID

        Catch ex As Exception
            Throw ex
        Finally
            obj.Connection.Close()
        End Try
    End Function


#End Region

#Region "Get"

    Public Shared Function GetData() As IQueryable(Of PI_Establishment)
        Dim objDataContext As New BrareVio

        ' If(a, b) takes ModifiedDate when present, else CreationDate, so recently touched rows
        ' come first: a row created on day 10 and modified on day 12 sorts ahead of one created on
        ' day 11 and never modified.
        Return (From a In objDataContext.PI_Establishments
                Select a
                Order By If(a.ModifiedDate, a.CreationDate) Descending)


    End Function
#End Region

#Region "Update"
    Public Shared Function CheckDuplicationEstablishmentForNIF(ByVal pNIF As String, ByVal pEstablishmentId As Long) As Long

        Dim objDataContext As New BrareVio
        Dim intCounter As Integer = Nothing

        ' An ID of zero counts every row with this NIF; otherwise the record itself is excluded.
        ' With the NIF held by IDs 5 and 7, checking ID 5 returns 1 and checking ID 0 returns 2.
        If pEstablishmentId = 0 Then
            intCounter = (From a In objDataContext.PI_Establishments
                         Where a.NIF = pNIF
                         Select a).Count
        Else
            intCounter = (From a In objDataContext.PI_Establishments
                         Where a.NIF = pNIF And a.ID <> pEstablishmentId
                         Select a).Count
        End If

        Return intCounter
    End Function

    Public Shared Function UpdateEstablishment(ByVal pEntityEstablishment As PI_Establishment) As Long
        Dim objDataContext As New BrareVio

        ' Loads the stored row through GetData's own context so it can serve as the original
        ' values in Attach below; the new context then writes the columns that differ from it.
        Dim objPI_Establishment = (GetData()).Where(Function(a) a.ID = pEntityEstablishment.ID).FirstOrDefault()
        ' A zero in either foreign-key field becomes Nothing, so the column is stored as null
        ' rather than as 0.
        If pEntityEstablishment.NaturezaId_DormeVelMastNatureza = 0 Then
            pEntityEstablishment.NaturezaId_DormeVelMastNatureza = Nothing
        End If
        If pEntityEstablishment.RegionId_DormeVelMastRegions = 0 Then
            pEntityEstablishment.RegionId_DormeVelMastRegions = Nothing
        End If
        objDataContext.PI_Establishments.Attach(pEntityEstablishment, objPI_Establishment)
        objDataContext.SubmitChanges()
        Return pEntityEstablishment.ID
    End Function
#End Region

#Region "Delete"
    Public Shared Function DeleteEstablishment(ByVal pEstablishmentId As Long) As Long

        Dim objDataContext As New BrareVio
        Dim objDormeVelProjectDocument As List(Of DormeVelProjectDocument) = Nothing
        Dim objPI_Establishment As PI_Establishment = Nothing
        Dim objObjectAttributes As PI_ObjectAttribute = Nothing
        Try
            Dim strMessage As String = "Dependency records found"

            ' A referencing row in either table throws before anything is queued for deletion, so
            ' nothing is removed.
            If (From a In objDataContext.DormeVelAgendamentors Where a.ID_Establishment_InvoiceAddress = pEstablishmentId Select a).Count() > 0 Then
                Throw New Exception(strMessage)
            End If

            If (From a In objDataContext.DormeVelProjectObjects Where a.EstablishmentID = pEstablishmentId Select a).Count() > 0 Then
                Throw New Exception(strMessage)
            End If

            ' Only the first matching attribute row is queued for deletion.
            objObjectAttributes = (From a In objDataContext.PI_ObjectAttributes Where a.ID_PI_Establishment = pEstablishmentId Select a).FirstOrDefault()
            If objObjectAttributes IsNot Nothing Then
                objDataContext.PI_ObjectAttributes.DeleteOnSubmit(objObjectAttributes)
            End If

            ' The documents, the attribute and the establishment are all sent in one
            ' SubmitChanges, so a failure there leaves every one of them in place.
            objDormeVelProjectDocument = (From a In objDataContext.DormeVelProjectDocuments Where a.EstablishmentId_PI_Establishment = pEstablishmentId Select a).ToList()

            If objDormeVelProjectDocument.Count > 0 Then
                objDataContext.DormeVelProjectDocuments.DeleteAllOnSubmit(objDormeVelProjectDocument)
            End If

            objPI_Establishment = (From a In objDataContext.PI_Establishments Where a.ID = pEstablishmentId Select a).FirstOrDefault()
            objDataContext.PI_Establishments.DeleteOnSubmit(objPI_Establishment)
            objDataContext.SubmitChanges()
            Return objPI_Establishment.ID

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region
    Public Shared Function CheckDuplicationForEstalishmentEntity(ByVal EstalishmentName As String, ByVal EntityId As Integer, ByVal EstablistmentId As Integer) As Integer

        Dim intCount As Integer

        ' Same pattern as the NIF check, but the name only has to be unique within one entity: ID
        ' zero counts every same-named establishment of that entity, and any other ID excludes the
        ' record itself.
        If EstablistmentId = 0 Then

            intCount = (From a In DataContext.PI_Establishments
                        Where a.ID_PI_Entity = EntityId And a.NameofEstablishment = EstalishmentName
                        Select a).Count

        Else

            intCount = (From a In DataContext.PI_Establishments
                        Where a.ID_PI_Entity = EntityId And a.NameofEstablishment = EstalishmentName And a.ID <> EstablistmentId
                        Select a).Count

        End If

        Return intCount

    End Function
    Public Shared Function GetProjectObjectId(ByVal pProjectId As Long, ByVal pObjectName As String) As IQueryable(Of DormeVelProjectObject)
        ' This is a deferred query on BaseData's DataContext, and several rows may match.
        Return (From a In DataContext.DormeVelProjectObjects Where a.ProjectId = pProjectId And a.ObjectName = pObjectName Select a)
    End Function
    Public Shared Function GetEstablishmentId(ByVal pEstabishmentName As String) As IQueryable(Of PI_Establishment)
        Dim objcontext As New BrareVio
        Return (From a In objcontext.PI_Establishments Where a.NameofEstablishment = pEstabishmentName Select a)
    End Function
    Public Function UpdateActiveInvoiceAddress(ByVal Id As Long) As Boolean
        Try
            Dim objContext As BrareVio = BaseData.DataContext
            Dim objPI_Establishment As New List(Of PI_Establishment)
            ' Clears InvoiceAddress on establishments whose ID_PI_Entity equals Id, leaving out
            ' the row whose own ID equals Id. Each item is submitted separately, so if an
            ' exception returns False, the items already processed stay saved.
            objPI_Establishment = (From a In objContext.PI_Establishments Where a.ID_PI_Entity = Id And a.ID <> Id And a.InvoiceAddress = True).ToList
            For Each item In objPI_Establishment
                item.InvoiceAddress = False
                objContext.SubmitChanges()
            Next item
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function UpdateAllPIEstablishmnet(ByVal pEstablishment As List(Of PI_Establishment)) As Boolean

        Dim objContext As BrareVio = BaseData.DataContext

        Dim txn As System.Data.Common.DbTransaction = Nothing
        Try
            'begin transaction
            objContext.Connection.Open()
            ' Setting objContext.Transaction makes SubmitChanges run inside txn, so the commit or
            ' the rollback decides whether any change lands.
            txn = objContext.Connection.BeginTransaction()
            objContext.Transaction = txn


            objContext.PI_Establishments.AttachAll(pEstablishment)
            ' Refresh with KeepCurrentValues loads the database values as the originals while
            ' keeping the passed-in values, so SubmitChanges writes only the columns that differ.
            objContext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, objContext.PI_Establishments)
            objContext.SubmitChanges()

            ' Complete the transaction.
            txn.Commit()
        Catch ex As Exception
            'something is wrong rollback transaction
            If txn IsNot Nothing Then
                ' The failure path rolls back, closes the connection and returns False; the
                ' success path closes the connection after the commit.
                txn.Rollback()
            End If
            objContext.Connection.Close()
            Return False
        End Try

        'close connection
        objContext.Connection.Close()
        Return True

    End Function
    Public Shared Function GetEstablishmentProjectsObjects(ByVal pProjectId As Long) As IQueryable(Of PI_Establishment)
        Dim objDataContext As New BrareVio()
        ' The inner join yields one establishment per matching object of type "O", so an
        ' establishment linked by two such objects appears twice.
        Return (From a In objDataContext.DormeVelProjectObjects
                Join b In objDataContext.PI_Establishments On a.EstablishmentID Equals b.ID
                Where a.ProjectId = pProjectId And a.GoObjectType = "O"
                Select b
                )

    End Function

    Public Shared Function UpdateEstablishmentValidityDate(ByVal EstablishmentID As Long, ByVal ValidityDate As DateTime, ByVal ValidityIntervalType As String, ByVal ValidityInterval As Integer) As Long

        Dim objDataContext As New BrareVio
        Dim objPI_Establishment = (From a In objDataContext.PI_Establishments Where a.ID = EstablishmentID Select a).FirstOrDefault()
        ' ValidityApplyDate comes from GetCurrentDateTime and the other three fields from the
        ' arguments. The ID must exist: with no match, objPI_Establishment is Nothing and this
        ' assignment throws.
        objPI_Establishment.ValidityApplyDate = GetCurrentDateTime(DateTime.MinValue, 0)
        objPI_Establishment.ValidityIntervalType = ValidityIntervalType
        objPI_Establishment.ValidityInterval = ValidityInterval
        objPI_Establishment.ValidityDate = ValidityDate
        ' The table's Context is objDataContext, so this submits the changes tracked there.
        objDataContext.PI_Establishments.Context.SubmitChanges()

        Return objPI_Establishment.ID


    End Function


    ''' <summary>
    ''' The establishments of the objects of one project.
    ''' </summary>
    Public Shared Function GetEstablishmentProjects(ByVal pProjectId As Long) As IQueryable(Of PI_Establishment)
        Dim dc As BrareVio = DataContext
        ' Any returns each establishment once however many objects of the project reference it,
        ' and unlike GetEstablishmentProjectsObjects it applies no GoObjectType filter.
        Return From a In dc.PI_Establishments
               Where dc.DormeVelProjectObjects.Any(Function(o) o.ProjectId = pProjectId AndAlso o.EstablishmentID = a.ID)
    End Function

End Class
