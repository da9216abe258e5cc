' Reads and writes checklist-execution observation rows and the observation columns configured for
' a checklist through LINQ to SQL. Each method opens its own BrareVio context, so entities from
' one call are not tracked by another. The read methods return deferred queries that run only when
' enumerated. Deletes target either a whole execution detail, a single observation, or one table
' row.
Imports System.Data
Imports System.Data.Linq
Imports TELTATRA.Entity
Public Class DLCheckListExeObservation
    Inherits BaseData
    ''' <summary>
    ''' The query is deferred and keeps its context alive, and it orders rows by RowNumber and then
    ''' ID.
    ''' </summary>
    Private Shared Function Getdata() As IQueryable(Of PI_ChecklistExecutionObservation)
        Dim db As New BrareVio
        Dim data = From a In db.PI_ChecklistExecutionObservations Order By a.RowNumber, a.ID
        Return data
    End Function
#Region "Add"
    Public Shared Function InsertCheckListExecutionObservationDetails(ByVal Execution As List(Of PI_ChecklistExecutionObservation)) As Boolean
        Dim db As New BrareVio
        db.PI_ChecklistExecutionObservations.InsertAllOnSubmit(Execution)
        db.SubmitChanges()
        Return True
    End Function

#End Region

#Region "Update"
    Public Shared Function EditObservationDetails(ByVal Execution As List(Of PI_ChecklistExecutionObservation)) As Boolean
        Dim db As New BrareVio
        Try
            ' These entities come from another context, so they are attached first, with no
            ' changes recorded.
            db.PI_ChecklistExecutionObservations.AttachAll(Execution)
            ' KeepCurrentValues loads database values as originals but keeps the passed-in values,
            ' so SubmitChanges writes the columns that differ.
            db.Refresh(RefreshMode.KeepCurrentValues, db.PI_ChecklistExecutionObservations)
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function DeleteExecutionObservationProcess(ByVal m_intCheckListExecution As Long, ByVal m_intObservationID As Long) As Boolean
        Dim db As New BrareVio
        Dim lst As List(Of PI_ChecklistExecutionObservation)
        ' A positive detail id wins, so (5, 9) deletes every observation of detail 5 and ignores
        ' observation 9.
        If m_intCheckListExecution > 0 Then

            lst = db.PI_ChecklistExecutionObservations.Where(Function(a) a.ID_PI_ChecklistExecutionDetails = m_intCheckListExecution).ToList


        Else
            lst = db.PI_ChecklistExecutionObservations.Where(Function(a) a.ID = m_intObservationID).ToList
        End If
        ' When nothing matches, nothing is submitted, and the method still returns True.
        If lst.Count > 0 Then
            db.PI_ChecklistExecutionObservations.DeleteAllOnSubmit(lst)
            db.SubmitChanges()
        End If

        Return True

    End Function

    Public Shared Function DeleteTableData_row(ByVal executionDetailsId As Long, ByVal rowNumber As Long) As Boolean

        Dim db As New BrareVio
        ' A table row is made of every observation cell that shares the detail id and row number,
        ' so the whole row is removed.
        Dim data = db.PI_ChecklistExecutionObservations.Where(Function(a) a.ID_PI_ChecklistExecutionDetails = executionDetailsId AndAlso a.RowNumber = rowNumber).ToList
        If data.Count > 0 Then
            db.PI_ChecklistExecutionObservations.DeleteAllOnSubmit(data)
            db.SubmitChanges()

        End If

        Return True

    End Function
#End Region

    Public Shared Function GetCheckListExecutionObservationData(ByVal m_intCheckListExecutionDetailsID As Long, ByVal m_intObservationID As Long) As IQueryable(Of PI_ChecklistExecutionObservation)
        ' A positive observation id takes precedence over the detail id.
        Dim Data = If(m_intObservationID > 0, Getdata.Where(Function(a) a.ID = m_intObservationID), Getdata.Where(Function(a) a.ID_PI_ChecklistExecutionDetails = m_intCheckListExecutionDetailsID)
                      )
        Return Data
    End Function

    Public Shared Function GetObservationColumns(ByVal m_intCheckListConfiqId As Long, Optional ByVal LstObsId As List(Of Long) = Nothing) As IQueryable(Of PI_CheckListObservation)
        Dim db As New BrareVio

        Dim data As IQueryable(Of PI_CheckListObservation)

        ' Columns whose master ObserId is in the list are left out, and the join also drops
        ' configured columns that have no master observation.
        If Not LstObsId Is Nothing AndAlso LstObsId.Count > 0 Then
            data = (From a In db.PI_CheckListObservations Join b In db.PI_TblMastObservations On a.IDObservationColumns Equals b.ObserId
                    Where a.PI_ChecklistConfiguration.ID = m_intCheckListConfiqId And Not LstObsId.Contains(b.ObserId) Select a).OrderBy(Function(a) a.RowOrderId)
        Else
            data = (From a In db.PI_CheckListObservations Join b In db.PI_TblMastObservations On a.IDObservationColumns Equals b.ObserId Where a.PI_ChecklistConfiguration.ID = m_intCheckListConfiqId Select a).OrderBy(Function(a) a.RowOrderId)


        End If

        Return data

    End Function

End Class
