' Reads, inserts, updates and deletes formula detail rows, each of which belongs to a formula
' header through ID_PI_FormulaHeader. Reads return deferred queries over the inherited
' DataContext. Insert uses its own new context and returns 0 instead of throwing, while delete
' works through the context the caller passes in. Update reloads the stored row and carries its
' creator and creation date onto the incoming entity before attaching it.
Imports System.Linq

Public Class DLFormulaConfigDetails
    Inherits BaseData


#Region "Formula Configuration Details"

    Public Function GetAllFormulaDetails(intFormulaHeaderId As Int64) As IQueryable(Of PI_FormulaDetail)

        Return From a In DataContext.PI_FormulaDetails Where a.ID_PI_FormulaHeader = intFormulaHeaderId Select a

    End Function

    Public Function InsertFormulaConfigDetails(pFormulaDetails As PI_FormulaDetail) As Int64
        Dim _dc As New BrareVio()

        Try
            ' The creation date is stamped here, so a value set by the caller is overwritten.
            pFormulaDetails.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)

            _dc.PI_FormulaDetails.InsertOnSubmit(pFormulaDetails)
            _dc.SubmitChanges()

            Return pFormulaDetails.ID
        Catch ex As Exception
            ' Any failure returns 0, so callers must treat a zero ID as a failed insert.
            Return 0
        End Try

    End Function

    Public Function UpdateFormulaConfigDetails(pFormulaDetails As PI_FormulaDetail) As Int64

        Dim dc As BrareVio = DataContext
        Dim pFormulaConfigDetails = (From a In DataContext.PI_FormulaDetails Where a.ID = pFormulaDetails.ID Select a).FirstOrDefault()
        pFormulaDetails.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        ' The creator and creation date are copied from the stored row so that the caller's values
        ' cannot replace them in the update.
        pFormulaDetails.CreatorUserID = pFormulaConfigDetails.CreatorUserID
        pFormulaDetails.CreationDate = pFormulaConfigDetails.CreationDate
        dc.PI_FormulaDetails.Attach(pFormulaDetails, pFormulaConfigDetails)
        dc.SubmitChanges()
        Return pFormulaConfigDetails.ID

    End Function

    Public Function DeleteFormulaConfigDetails(p_FormulaDetailsId As Int64, dc As BrareVio, Optional p_FormulaHeaderId As Int64 = 0) As Int64
        Try

            ' A header ID of 0, the default, deletes one detail by its own ID. A positive header
            ' ID deletes every detail of that header and ignores the detail ID. A negative header
            ' ID deletes nothing, yet -1 is still returned.
            If (p_FormulaHeaderId = 0) Then
                Dim _entityFormulaDetail = (From a In dc.PI_FormulaDetails Where a.ID = p_FormulaDetailsId).FirstOrDefault()
                dc.PI_FormulaDetails.DeleteOnSubmit(_entityFormulaDetail)
                dc.SubmitChanges()

            Else

                If p_FormulaHeaderId > 0 Then

                    Dim _entityFormulaDetail = (From a In dc.PI_FormulaDetails Where a.ID_PI_FormulaHeader = p_FormulaHeaderId).ToList()
                    dc.PI_FormulaDetails.DeleteAllOnSubmit(_entityFormulaDetail)
                    dc.SubmitChanges()
                End If

            End If

            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function GetFormulaDetails(pFormulaDetailsId As Int64) As IQueryable(Of PI_FormulaDetail)

        Return From a In DataContext.PI_FormulaDetails Where a.ID = pFormulaDetailsId Select a

    End Function

    Public Function GetFormula(pFormulaHeaderId As Int64, pFormulaResultsHeaderId As Int64) As IQueryable(Of PI_FormulaDetail)

        Return From a In DataContext.PI_FormulaDetails Where a.ID_PI_FormulaHeader = pFormulaHeaderId Select a

    End Function

#End Region


End Class
