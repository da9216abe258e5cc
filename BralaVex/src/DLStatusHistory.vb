Imports System.Data.Linq
Public Class DLStatusHistory
    Inherits BaseData

#Region " Methods "

    ''' <summary>
    ''' Create a normal project entity 
    ''' </summary>
    Public Shared Function InsertStatusHistory(ByVal entityStatusHistory As PI_StatusHistory) As Long
        'Open the connection to the database
        Dim lTransaction As System.Data.Common.DbTransaction = Nothing

        With DataContext
            ' The connection is opened by hand so a transaction can be started on it; Finally
            ' closes it whether the insert succeeds or fails.
            .Connection.Open()
            Try
                'create a transaction
                lTransaction = .Connection.BeginTransaction()

                'Enlist the commands in this transaction
                .Transaction = lTransaction
                .PI_StatusHistories.InsertOnSubmit(entityStatusHistory)
                .SubmitChanges()
                ' Commit runs only after SubmitChanges succeeded.
                lTransaction.Commit()

                Return entityStatusHistory.Id
            Catch e As System.Exception
                If lTransaction IsNot Nothing AndAlso lTransaction IsNot "" Then
                    lTransaction.Rollback()
                End If
                Throw

            Finally
                'Close the connection
                .Connection.Close()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Update a status history for projects and services
    ''' </summary>
    Public Shared Function UpdateStatusHistoryForProjects(ByVal p_iqryStatusHistory As List(Of PI_StatusHistory)) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Update a statush history object in project object page 
    ''' </summary>
    Public Shared Function UpdateStatusHistoryForProjectObject(ByVal p_iqryStatusHistory As List(Of PI_StatusHistory)) As Boolean
        ' A new context is used so the passed entities can be attached without clashing with
        ' entities another context already tracks.
        With New BrareVio
            .PI_StatusHistories.AttachAll(p_iqryStatusHistory)
            ' Reloads stored values as originals while keeping the passed values as current, so
            ' SubmitChanges writes only the differences.
            .Refresh(RefreshMode.KeepCurrentValues, .PI_StatusHistories)
            .SubmitChanges()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Update a status history for objects
    ''' </summary>
    Public Shared Function UpdateStatusHistoryForObjects(ByVal p_iqryStatusHistory As List(Of PI_StatusHistory)) As Boolean
        With New BrareVio
            .PI_StatusHistories.AttachAll(p_iqryStatusHistory)
            .Refresh(RefreshMode.KeepCurrentValues, .PI_StatusHistories)
            .SubmitChanges()
        End With
        Return True
    End Function
    Public Shared Function GetStatusHistory(ByVal pProjectObjectId As Long) As IQueryable(Of PI_StatusHistory)
        With New BrareVio
            ' Picks rows of the given project object whose project service column is not set.
            Dim _iqryAssignedUsers = From a In .PI_StatusHistories
                      Where a.ProjectObjectId_DormeVelProjectObjects <> Nothing And a.ProjectObjectId_DormeVelProjectObjects = pProjectObjectId And a.ProjectServiceId_DormeVelProjectServices <> Nothing = False
                      Select a
            Return _iqryAssignedUsers
        End With
    End Function


#End Region

End Class
