' Reads and writes PI_ERP_Staging rows with LINQ to SQL through DataContext, and each write calls
' SubmitChanges at once. Read methods return deferred IQueryable queries that run only when
' enumerated. UpdateStaging uses GetStaging to load the stored row, which becomes the original
' values for Attach.
Imports System.Data.SqlClient

Public Class DLStaging
    Inherits BaseData

#Region " Methods "
    Public Shared Function GetAllStaging() As IQueryable(Of PI_ERP_Staging)
        Dim _iqryClient = From a In DataContext.PI_ERP_Stagings Order By a.Description
        Return _iqryClient
    End Function

    ''' <summary>
    ''' Insert PI_ERP_Staging record.
    ''' </summary>
    Public Shared Function InsertStaging(ByVal entityClient As PI_ERP_Staging) As Long

        With DataContext
            .PI_ERP_Stagings.InsertOnSubmit(entityClient)
            .SubmitChanges()
            ' ID is read after SubmitChanges, so a key that the database generates on insert is
            ' the one returned.
            Return entityClient.ID
        End With
    End Function

    ''' <summary>
    ''' Update PI_ERP_Staging record
    ''' </summary>
    Public Shared Function UpdateStaging(ByVal entityClient As PI_ERP_Staging) As Long
        With DataContext
            ' FirstOrDefault yields Nothing when no row has this ID.
            Dim _currentStaging = GetStaging(entityClient.ID).FirstOrDefault
            ' Attach compares entityClient with the stored row to work out which columns changed.
            .PI_ERP_Stagings.Attach(entityClient, _currentStaging)
            .SubmitChanges()
            Return _currentStaging.ID
        End With
    End Function

    ''' <summary>
    ''' Delete
    ''' </summary>
    Public Shared Function DeleteStaging(StagingID As Long) As String

        Try
            With DataContext
                Dim _iqryStaging = From a In .PI_ERP_Stagings Where a.ID = StagingID Select a
                Dim _entityStaging = _iqryStaging.FirstOrDefault
                .PI_ERP_Stagings.DeleteOnSubmit(_entityStaging)
                .SubmitChanges()
                ' The Long ID is converted to String for the return value.
                Return _entityStaging.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetStaging(StagingID As Long) As IQueryable(Of PI_ERP_Staging)

        With DataContext
            Dim _iqryStaging = From a In .PI_ERP_Stagings Where a.ID = StagingID Select a
            Return _iqryStaging
        End With

    End Function


#End Region

End Class
