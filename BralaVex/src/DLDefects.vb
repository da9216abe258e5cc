Imports Microsoft.VisualBasic
Imports System
Imports System.Linq
Imports System.Linq.Expressions

''' <summary>
''' Read, insert, update and delete operations on PI_Defect rows.
''' </summary>
Public Class DLDefects
    Inherits BaseData


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Date:       29Jul09
    ''' Purpose:    This function retrieves  all the records from
    '''             the database.
    ''' </summary>
    ''' <returns>the IQueryable list of defects.</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function GetAllDefects() As Linq.IQueryable(Of PI_Defect)
        ' Rows never modified sort by their creation date, so newest activity comes first.
        Return From a In DataContext.PI_Defects _
                Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending _
                Select a

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Date:       29Jul09
    ''' Purpose:    This function retrieves  defect data from the
    '''             database according to the specified parameters
    ''' </summary>
    ''' <param name="pDefectsId">The p defects id.</param>
    ''' <returns>the IQueryable list of Defects.</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function GetDefects(ByVal pDefectsId As Long) As Linq.IQueryable(Of PI_Defect)

        Dim q As Linq.IQueryable(Of PI_Defect)

        'Instantiate new instance of the DataContext 
        With New BrareVio
            ' This uses a separate context, so the returned rows are not tracked by the
            ' caller's context. No match gives an empty sequence.
            q = .PI_Defects
        End With

        'Set the query
        Return From a In q _
               Where a.ID = pDefectsId _
               Select a

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Date:       29Jul09
    ''' Purpose:    This function inserts a new Defect entry
    ''' </summary>
    ''' <param name="pDefects">The p defects.</param>
    ''' <returns>the ID of the inserted defect.</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function InsertDefectsEntry(ByVal pDefects As PI_Defect) As Long

        Dim intInserted As Long

        'Instantiate new instance of the DataContext 
        With New BrareVio

            ' The connection is opened explicitly so it stays open across the submit. Finally
            ' closes it even when the insert fails.
            .Connection.Open()

            Try
                .PI_Defects.InsertOnSubmit(pDefects)
                .SubmitChanges()
                ' The ID is read only after SubmitChanges, once the row has been written.
                intInserted = pDefects.ID
            Catch ex As Exception
                Throw ex
            Finally
                .Connection.Close()
            End Try
        End With

        Return intInserted

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Date:       29Jul09
    ''' Purpose:    This function updates the existing defect  
    ''' </summary>
    ''' <param name="pDefects">The p defects.</param>
    ''' <returns>the ID of the updated defect.</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function UpdateDefectsEntry(ByVal pDefects As PI_Defect) As Long

        With New BrareVio
            ' The original is loaded through another context, so it is detached and can be
            ' passed to Attach as the prior state.
            Dim originalDefects As PI_Defect = GetDefects(pDefects.ID).FirstOrDefault
            ' Attach compares the two instances to decide which columns the update writes.
            .PI_Defects.Attach(pDefects, originalDefects)
            .SubmitChanges()
            Return pDefects.ID
        End With

    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Date:       29Jul09
    ''' Purpose:                This function deletes defects
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Shared Function DeleteDefect(ByVal pDefectId As Long) As Long
        Dim defectDelete As PI_Defect
        With New BrareVio

            Try

                ' An unknown id leaves defectDelete as Nothing, so the steps below do not
                ' complete normally and the exception propagates.
                defectDelete = (From a In .PI_Defects
                               Where a.ID = pDefectId
                               Select a).FirstOrDefault()

                .PI_Defects.DeleteOnSubmit(defectDelete)
                .SubmitChanges()
                ' The ID comes from the in-memory entity, which still holds it after the row
                ' is deleted.
                Return defectDelete.ID
            Catch ex As Exception
                Throw ex
            End Try

        End With
    End Function
End Class
