' Reads and writes checklist configuration data through LINQ to SQL. The partial class part reads
' a service type's template flag and renumbers a checklist's configurations by sort order. The
' second class queries, inserts, updates and deletes observation columns for a service
' configuration. The query and renumber methods create their own BrareVio context, insert and
' update use the shared BaseData.DataContext, and delete uses the context passed in.
Imports System.Data.Linq
Imports System.Linq.Expressions

Partial Public Class DLCheckListConfig
    Inherits BaseData

    Public Shared Function CheckParentisTemplate(ByVal id As Long) As Boolean?
        Using db As New BrareVio
            ' FirstOrDefault gives Nothing when no service type has this id.
            Dim istemplate As Boolean? = (From a In db.DormeVelMastserviceTypes
                                    Where a.ServiceTypeId = id
                                    Select templateValue = a.IsTemplate).FirstOrDefault
            Return istemplate
        End Using
    End Function

    Public Sub UpdateTemplateUniqueCode(ByVal checklistId As Integer, ByVal isTemplate As Boolean)
        Dim db As New BrareVio
        Dim lstOrder = (From CC In db.PI_ChecklistConfigurations
                                        Where CC.ServiceTypeID_DormeVelMastServiceType = checklistId
                                        Order By CC.SortOrder
                                        Select CC).ToList

        ' Codes run 1, 2, 3 in SortOrder order, so rows with sort orders 5, 2 and 9 get codes 2, 1
        ' and 3.
        Dim i As Integer = 0
        For Each ChkLst As PI_ChecklistConfiguration In lstOrder
            i += 1
            ChkLst.TemplateUniqueCode = i
        Next
        db.SubmitChanges()
    End Sub

End Class

Public Class DLCheckListConfiqObser
    Inherits BaseData

    Public Sub New()
    End Sub

    Private Shared Function GetData() As IQueryable(Of PI_CheckListObservation)
        ' The context is left open because the returned query is deferred and runs only when the
        ' caller enumerates it.
        Dim DBCheckListObser = New BrareVio()
        Dim DataResutl = From a In DBCheckListObser.PI_CheckListObservations Order By a.ID, a.RowOrderId
        Return DataResutl
    End Function

    Public Shared Function GetObsColumns(ByVal pServiceConfiqID As Integer) As IQueryable(Of PI_CheckListObservation)
        Return From a In GetData() Where a.ServiceConfiqID = pServiceConfiqID
    End Function

    Public Shared Function InsertServiceConfqObsColumns(ByVal plstServiceConfiqObsColumns As List(Of PI_CheckListObservation)) As Boolean
        With BaseData.DataContext
            .PI_CheckListObservations.InsertAllOnSubmit(plstServiceConfiqObsColumns)
            .SubmitChanges()
            Return True
        End With
    End Function

    Public Shared Function UpdateServiceConfqObsColumns(ByVal pIqryObsColumns As List(Of PI_CheckListObservation)) As Boolean
        With BaseData.DataContext
            .PI_CheckListObservations.AttachAll(pIqryObsColumns)
            ' KeepCurrentValues reloads database values as originals but keeps the attached
            ' objects' values, so SubmitChanges can see which columns changed.
            .Refresh(RefreshMode.KeepCurrentValues, .PI_CheckListObservations)
            .SubmitChanges()
            Return True
        End With
    End Function

    Public Shared Function DeleteServiceConfiqObsColumns(ByVal pServiceConfiqId As Integer, ByVal dc As BrareVio, Optional ByVal LstEditObsList As List(Of Integer) = Nothing) As Boolean
        Try
            Dim DeleteDataList As List(Of PI_CheckListObservation)
            ' IDs in the list are kept: with observations 1, 2 and 3 and a list of {2}, only 1 and
            ' 3 are deleted. Passing Nothing deletes every observation of the configuration.
            If LstEditObsList IsNot Nothing Then
                DeleteDataList = (From a In dc.PI_CheckListObservations Where a.ServiceConfiqID = pServiceConfiqId And Not LstEditObsList.Contains(a.ID)).ToList
            Else
                DeleteDataList = (From a In dc.PI_CheckListObservations Where a.ServiceConfiqID = pServiceConfiqId).ToList
            End If

            ' SubmitChanges is called only when at least one row matched.
            If DeleteDataList.Count > 0 Then
                dc.PI_CheckListObservations.DeleteAllOnSubmit(DeleteDataList)
                dc.SubmitChanges()
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
