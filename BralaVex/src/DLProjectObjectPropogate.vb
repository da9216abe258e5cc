''' <summary>
''' Copies one set of attribute values, service links and object fields onto every project object
''' whose ParentId matches, inside one database transaction. SavePropagate loads those children
''' through GetGOsObject and works through each child in turn. For each child it updates or queues
''' attribute rows, blanks attributes marked for removal, queues missing service links, sets the
''' child's own fields and deletes the listed services through ServicetypeCondetion. Queued rows are
''' inserted together after the loop, then the transaction commits. Any other exception rolls back
''' and is rethrown.
''' </summary>
Public Class DLProjectObjectPropogate
    Inherits BaseData

    ''' <summary>
    ''' ObjectAttributeIds and ObjectAttributeValues are paired by index, so the values list needs
    ''' at least as many entries as the ids. Returns 0, or -1 when the service deletion step failed.
    ''' TipologiaId must convert with CDbl, or the whole call rolls back.
    ''' </summary>
    Public Shared Function SavePropagate(ByVal ObjectAttributeIds As List(Of Integer), ByVal ObjectAttributeValues As List(Of String), ByVal ParentId As Integer, _
                                         ByVal IsRelatoria As Boolean, ByVal ServicesIds As List(Of Integer), ByVal TobeDeletingObjectAttributeIds As List(Of Integer), ByVal TobeDeletingServiceIds As List(Of Integer), ByVal Idade As String, ByVal Aream2 As String, _
                                         ByVal TipologiaId As String) As Integer

        Dim iResult = 0
        Dim iCountForAttributeIds As Integer
        Dim GoProperty As New DormeVelProjectObject
        Dim GosObject As New List(Of DormeVelProjectObject)
        Dim ObagectAttributeObject As New List(Of DormeVelProjectObjectAttribute)
        Dim ServiceObject As New List(Of DormeVelProjectService)
        Dim ObjectAttributeProperty As DormeVelProjectObjectAttribute = Nothing
        Dim GoServiceProperty As DormeVelProjectService
        Dim DelObjectAttributesBindIds As New List(Of DormeVelProjectService)
        Dim ServicetypeObj As DormeVelMastserviceType
        Dim dbContext As BrareVio = DataContext
        Dim ServicetypeCondetion As BrareVio = DataContext

        ' Children are read before the transaction begins.
        GosObject = GetGOsObject(ParentId)
        Dim trans As System.Data.Common.DbTransaction = Nothing
        ' The connection is opened by hand so every SubmitChanges below runs under the same
        ' transaction; Finally closes it.
        dbContext.Connection.Open()
        Try
            trans = dbContext.Connection.BeginTransaction()
            dbContext.Transaction = trans
            For Each GoProperty In GosObject
                ObjectAttributeProperty = Nothing
                For iCountForAttributeIds = 0 To ObjectAttributeIds.Count - 1
                    ' SingleOrDefault throws if two rows share this object and attribute id, which
                    ' rolls everything back.
                    ObjectAttributeProperty = (From AttributeValueUpdation In dbContext.DormeVelProjectObjectAttributes
                                               Where AttributeValueUpdation.ProjectObjectId = GoProperty.ProjectObjectId AndAlso AttributeValueUpdation.ObjectAttributeId = ObjectAttributeIds(iCountForAttributeIds)).SingleOrDefault()
                    If ObjectAttributeProperty IsNot Nothing Then
                        ObjectAttributeProperty.AttributeValue = ObjectAttributeValues(iCountForAttributeIds)
                    Else
                        Dim objGoAttri As New DormeVelProjectObjectAttribute
                        objGoAttri.AttributeValue = ObjectAttributeValues(iCountForAttributeIds)
                        objGoAttri.ProjectObjectId = GoProperty.ProjectObjectId
                        objGoAttri.ObjectAttributeId = ObjectAttributeIds(iCountForAttributeIds)
                        objGoAttri.ProjectId = GoProperty.ProjectId
                        objGoAttri.Project_Go_ObjectType = "O"
                        ' New rows are only queued, so a duplicate id in ObjectAttributeIds would
                        ' queue two rows for the same child.
                        ObagectAttributeObject.Add(objGoAttri)
                    End If
                    dbContext.SubmitChanges()
                Next
                For iCountForAttributeIds = 0 To TobeDeletingObjectAttributeIds.Count - 1
                    ObjectAttributeProperty = (From AttributeValueUpdation In dbContext.DormeVelProjectObjectAttributes
                                               Where AttributeValueUpdation.ProjectObjectId = GoProperty.ProjectObjectId AndAlso AttributeValueUpdation.ObjectAttributeId = TobeDeletingObjectAttributeIds(iCountForAttributeIds)).SingleOrDefault()
                    If ObjectAttributeProperty IsNot Nothing Then
                        ' Removal only sets the value to Nothing; the row itself remains.
                        ObjectAttributeProperty.AttributeValue = Nothing
                    End If
                    dbContext.SubmitChanges()
                Next
                For iCountForAttributeIds = 0 To ServicesIds.Count - 1
                    GoServiceProperty = (From ProjectServiceUpdation In dbContext.DormeVelProjectServices
                                         Where ProjectServiceUpdation.ProjectObjectId = GoProperty.ProjectObjectId AndAlso ProjectServiceUpdation.ServiceId = ServicesIds(iCountForAttributeIds)).SingleOrDefault()
                    ' If no service type row matches, the Carga read below fails, but only when a
                    ' new link must be created.
                    ServicetypeObj = (From a In dbContext.DormeVelMastserviceTypes
                                      Where a.ServiceTypeId = ServicesIds(iCountForAttributeIds)).SingleOrDefault()
                    ' Existing links are left as they are, so their Carga is not refreshed.
                    If GoServiceProperty Is Nothing Then
                        Dim objGosevice As New DormeVelProjectService
                        objGosevice.ProjectObjectId = GoProperty.ProjectObjectId
                        objGosevice.ServiceId = ServicesIds(iCountForAttributeIds)
                        objGosevice.Carga = ServicetypeObj.Carga
                        ServiceObject.Add(objGosevice)
                    End If
                Next
                ' The child is reloaded through dbContext so its field changes are tracked by the
                ' context that submits and commits.
                GoProperty = (From ProObje In dbContext.DormeVelProjectObjects
                              Where ProObje.ProjectObjectId = GoProperty.ProjectObjectId).SingleOrDefault()
                GoProperty.IsRelatorioapplicable = IsRelatoria

                ' An empty string leaves Idade or Area unchanged.
                If Idade <> "" Then
                    GoProperty.Idade = Idade
                End If
                If Aream2 <> "" Then
                    GoProperty.Area = Aream2
                End If
                ' For example, "0" leaves TypologiaId untouched while "5" sets it to 5.
                If CDbl(TipologiaId) <> 0 Then
                    GoProperty.TypologiaId = TipologiaId
                End If
                If TobeDeletingServiceIds.Count > 0 Then
                    Try
                        ' An exception here is swallowed. iResult becomes -1, the loop continues
                        ' and the remaining changes still commit.
                        DelObjectAttributesBindIds = (From a In ServicetypeCondetion.DormeVelProjectServices Where a.ProjectObjectId = GoProperty.ProjectObjectId AndAlso TobeDeletingServiceIds.Contains(a.ServiceId)).ToList()
                        ServicetypeCondetion.DormeVelProjectServices.DeleteAllOnSubmit(DelObjectAttributesBindIds)
                        ServicetypeCondetion.SubmitChanges()
                    Catch ex As Exception
                        iResult = -1
                    End Try

                End If
            Next
            ' Queued attribute and service rows for all children go into one final SubmitChanges
            ' before the commit.
            dbContext.DormeVelProjectObjectAttributes.InsertAllOnSubmit(ObagectAttributeObject)
            dbContext.DormeVelProjectServices.InsertAllOnSubmit(ServiceObject)
            dbContext.SubmitChanges()
            trans.Commit()
            Return iResult
        Catch ex As Exception
            ' Rollback runs only if BeginTransaction succeeded; a failure before it skips straight
            ' to the rethrow.
            If trans IsNot Nothing AndAlso trans IsNot "" Then
                trans.Rollback()
            End If
            Throw ex
        Finally
            dbContext.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty list when no object has this ParentId, in which case SavePropagate commits
    ''' nothing and returns 0.
    ''' </summary>
    Public Shared Function GetGOsObject(ByVal ParentId As Integer) As List(Of DormeVelProjectObject)
        Dim GosObject As New List(Of DormeVelProjectObject)
        GosObject = (From a In DataContext.DormeVelProjectObjects Where a.ParentId = ParentId Select a).ToList()
        Return GosObject
    End Function

End Class
