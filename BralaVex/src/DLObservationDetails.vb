' Reads, adds, changes and removes observation detail rows through LINQ to SQL. Reads and updates
' use the inherited DataContext, insert opens its own BrareVio context, and delete works on the
' context the caller passes in. Queries return deferred IQueryable results, so they run only when
' enumerated.
Imports System.Data.Linq.SqlClient
Imports System.Web.Configuration
Imports System.Web
Imports System.Data.Linq
Public Class DLObservationDetails : Inherits BaseData
#Region "Method:Get Observation Details Data "

    ''' <summary>
    ''' Method which provides collection of observation details data
    ''' </summary>
    ''' <param name="intObservationId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllObservationDetails(ByVal intObservationId As Int64) As IQueryable(Of PI_TblObservationDetail)
        ' Rows sort by last change: the modified date when it is set, otherwise the creation date,
        ' so an edited row moves to where its edit time puts it.
        Return (From a In DataContext.PI_TblObservationDetails
                Where a.ObserId_PI_TblMastObservation = intObservationId
                Select a
                Order By (If(a.ModifiedDate.HasValue, a.ModifiedDate, a.CreationDate)))
    End Function

    ''' <summary>
    ''' Matches the detail's own ID rather than the parent observation ID, even though the parameter
    ''' has the same name as above.
    ''' </summary>
    Public Function GetAllObservationDetailsByid(ByVal intObservationId As Int64) As IQueryable(Of PI_TblObservationDetail)
        Return (From a In DataContext.PI_TblObservationDetails
                Where a.ID = intObservationId
                Select a
                Order By (If(a.ModifiedDate.HasValue, a.ModifiedDate, a.CreationDate)))
    End Function

#End Region


    Public Function InsertObservationDetails(ByVal pObsDetails As PI_TblObservationDetail) As Long
        Dim _BrareVio = New BrareVio
        Try

            ' The creation date is stamped here, so any value the caller set is overwritten.
            pObsDetails.CreationDate = GetCurrentDateTime() ' adding formula details creationdate

            _BrareVio.PI_TblObservationDetails.InsertOnSubmit(pObsDetails)
            _BrareVio.SubmitChanges()

            Return pObsDetails.ID
        Catch ex As Exception
            ' Any failure returns 0, so callers can treat 0 as "not inserted".
            Return 0
        End Try
    End Function


    Public Function UpdateFormulaConfigDetails(ByVal pObsDetails As PI_TblObservationDetail) As Int64

        Dim _BrareVioEdit As BrareVio = DataContext
        'Attempt to fetch object that needs to be updated.
        Dim original As PI_TblObservationDetail = (From a In DataContext.PI_TblObservationDetails _
                                               Where a.ID = pObsDetails.ID Select a).FirstOrDefault

        ' Creator and creation date below are copied from the stored row, so the caller's values
        ' for them are ignored. If no row has that ID, original is Nothing and these lines throw.
        pObsDetails.ModifiedDate = GetCurrentDateTime()

        'keep creator and create date
        pObsDetails.CreatorUserID = original.CreatorUserID
        pObsDetails.CreationDate = original.CreationDate

        ' Attaching with the stored copy as original lets SubmitChanges compare the two and write
        ' the columns that differ.
        _BrareVioEdit.PI_TblObservationDetails.Attach(pObsDetails, original)
        _BrareVioEdit.SubmitChanges()
        Return original.ID

    End Function

    ''' <summary>
    ''' Method which is used to delete observation row.
    ''' </summary>
    ''' <param name="p_ObsDetailsId">Id of the observation detail which need to be deleted</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteObservationDetails(ByVal p_ObsDetailsId As Int64, ByVal dc As BrareVio, Optional ByVal p_ObservationId As Int64 = 0) As Int64

        Try
            ' An observation ID of 0 deletes the single detail. A positive ID deletes every detail
            ' of that observation. A negative ID deletes nothing but still returns -1.
            If p_ObservationId = 0 Then
                Dim observationToDelete As PI_TblObservationDetail = (From a In dc.PI_TblObservationDetails Where a.ID = p_ObsDetailsId Select a).FirstOrDefault()
                dc.PI_TblObservationDetails.DeleteOnSubmit(observationToDelete)
                dc.SubmitChanges()

            ElseIf p_ObservationId > 0 Then
                Dim observationToDeleteList As List(Of PI_TblObservationDetail) = (From a In dc.PI_TblObservationDetails Where a.ObserId_PI_TblMastObservation = p_ObservationId Select a).ToList()
                dc.PI_TblObservationDetails.DeleteAllOnSubmit(observationToDeleteList)
                dc.SubmitChanges()
            End If

            ' -1 is returned on each path that does not throw.
            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Same filter as GetAllObservationDetailsByid, but the result is not ordered.
    ''' </summary>
    Public Function GetObservationDetails(ByVal pObsDetailsId As Int64) As IQueryable(Of PI_TblObservationDetail)
        Return From a In DataContext.PI_TblObservationDetails Where a.ID = pObsDetailsId Select a
    End Function


End Class
