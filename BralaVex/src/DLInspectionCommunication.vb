' Reads and writes inspection communication rows and their log rows through LINQ to SQL. Queries
' and log inserts use the shared DataContext from BaseData. The save and update methods open their
' own BrareVio context and mark entities as changed by attaching them against values read from the
' database. InsertInspectionCommunication rethrows failures, the two list-update methods report
' failure by returning False, and SaveOrUpdate returns the row's ID.
Imports System.Data.Linq

Public Class DLInspectionCommunication
    Inherits BaseData

    ''' <summary>
    ''' Get all Inspection Communication
    ''' </summary>
    Function GetAllInspectionCommunication() As IQueryable(Of PI_InspectionCommunication)
        Return From a In DataContext.PI_InspectionCommunications
    End Function

    ''' <summary>
    ''' Insert Inspection Communication
    ''' </summary>
    Public Function InsertInspectionCommunication(ByVal lstInspections As List(Of PI_InspectionCommunication)) As Boolean
        Try
            Using lContext As BrareVio = DataContext
                ' An empty list skips the submit but still returns True.
                If lstInspections.Count > 0 Then
                    lContext.PI_InspectionCommunications.InsertAllOnSubmit(lstInspections)
                    lContext.SubmitChanges()
                End If
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Save or update InspectionCommunication
    ''' </summary>
    Function SaveOrUpdate(ByVal pData As PI_InspectionCommunication) As Long
        Using lContext As New BrareVio()
        lContext.Connection.Open()

        ' The existing row is read through the shared DataContext, not lContext, so lResult serves
        ' only as the original values for Attach below.
        Dim lResult = (From a In GetAllInspectionCommunication()
                       Where a.ID = pData.ID).FirstOrDefault

        ' When a row is found, the creation fields are copied from the stored row so an update
        ' keeps them. Attach(pData, lResult) then lets SubmitChanges write the columns that
        ' differ; for example, pData.ID 12 matching a stored row becomes an update of row 12.
        If lResult IsNot Nothing Then
            pData.ID = lResult.ID
            pData.CreatedUserId = lResult.CreatedUserId
            pData.CreatedDate = lResult.CreatedDate

            lContext.PI_InspectionCommunications.Attach(pData, lResult)
        Else
            ' When no row is found, the ID is cleared and the creation date stamped before the
            ' insert.
            pData.ID = Nothing
            pData.CreatedDate = GetCurrentDateTime()

            lContext.PI_InspectionCommunications.InsertOnSubmit(pData)
        End If

        lContext.SubmitChanges()
        Return pData.ID
        End Using
    End Function

    Public Function UpdateLatestCommunication(ByVal lstInspectionCommunication As List(Of PI_InspectionCommunication)) As Boolean
        Dim lContext As New BrareVio()
        Try
            If lstInspectionCommunication.Count > 0 Then
                ' AttachAll adds the rows as unchanged. Refresh with KeepCurrentValues loads the
                ' stored values as originals while keeping the incoming ones, which lets
                ' SubmitChanges see and write the differences.
                lContext.PI_InspectionCommunications.AttachAll(lstInspectionCommunication)
                lContext.Refresh(RefreshMode.KeepCurrentValues, lContext.PI_InspectionCommunications)
                lContext.SubmitChanges()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Function GetErrorlog(ByVal jobCompletedId As Integer, scheduleId As Long) As IQueryable(Of PI_InspectionCommunication_Log)
        Return From a In DataContext.PI_InspectionCommunication_Logs
               Where a.ID_PI_Jobs_Completed = jobCompletedId And a.AgendamentorId_CH_tblagendamentor = scheduleId Or False
    End Function

    Function InsertInspectionCommunicationLog(entityClient As PI_InspectionCommunication_Log) As Boolean
        Dim lContext As BrareVio = DataContext
        lContext.PI_InspectionCommunication_Logs.InsertOnSubmit(entityClient)
        lContext.SubmitChanges()
        Return True
    End Function

    Public Function UpdateInspectionCommunicationMailId(ByVal jobCompletedId As Long, ByVal mailID As Long, ByVal CommunicationType As String) As Boolean
        Try

            Using lContext As New BrareVio
                Dim lstCommunication = (From a In lContext.PI_InspectionCommunications
                                        Where a.ID_PI_Jobs_Completed = jobCompletedId _
                                         And a.CommunicationType = CommunicationType _
                                        Or False).ToList
                ' Each item is refreshed and submitted on its own. If a later item fails, the
                ' earlier ones stay saved and the method returns False.
                For Each item As PI_InspectionCommunication In lstCommunication
                    item.MAIL_ID_tblMail = mailID
                    lContext.Refresh(RefreshMode.KeepCurrentValues, item)
                    lContext.SubmitChanges()
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
