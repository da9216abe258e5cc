Imports System.Data.Linq.SqlClient

Public Class DLObservation
    Inherits BaseData

    ''' <summary>
    ''' Get the observation
    ''' </summary>
    ''' <returns>It return the Observation list</returns>
    Public Shared Function GetObservation(ByVal ProductID As Integer) As IQueryable(Of PI_TblMastObservation)
        Dim Observation As IQueryable(Of PI_TblMastObservation)
        ' A ProductID of zero or less lists every active entry regardless of product.
        If ProductID > 0 Then
            ' Entries with no product are shared, so they appear for every product, alongside that
            ' product's own entries.
            Observation = From a In DataContext.PI_TblMastObservations Where ((Not a.Id_Product.HasValue) OrElse (a.Id_Product = ProductID)) And a.Active = True Select a Order By a.Description
        Else
            Observation = From a In DataContext.PI_TblMastObservations Where a.Active = True Select a Order By a.Description
        End If
        Return Observation
    End Function

    ''' <summary>
    ''' To insert the observation
    ''' </summary>
    ''' <returns>It return the inserted Observation id</returns>

    Public Shared Function InsertObservation(ByVal pObservation As PI_TblMastObservation) As Long

        Dim con As BrareVio
        con = BaseData.DataContext
        pObservation.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        con.PI_TblMastObservations.InsertOnSubmit(pObservation)
        con.SubmitChanges()

        ' Read after SubmitChanges, so any database-generated key has been written back.
        Return pObservation.ObserId
    End Function

    ''' <summary>
    ''' Update the observation
    ''' </summary>

    Public Shared Function UpdateObservation(ByVal pObservation As PI_TblMastObservation) As Long
        Dim con As BrareVio
        con = BaseData.DataContext
        pObservation.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        ' If no row has this ObserId, oldObservation is Nothing and the next line throws.
        Dim oldObservation As PI_TblMastObservation = GetObservationStatus(pObservation.ObserId).FirstOrDefault
        ' Creator and creation date are carried over from the stored row so an update never
        ' changes them.
        pObservation.CreatorUserID = oldObservation.CreatorUserID
        pObservation.CreationDate = oldObservation.CreationDate
        ' Attaching with the stored row as the original state lets LINQ to SQL update only the
        ' columns whose values differ.
        con.PI_TblMastObservations.Attach(pObservation, oldObservation)
        con.SubmitChanges()
        Return oldObservation.ObserId
    End Function

    ''' <summary>
    ''' To get Observation value based on statusId 
    ''' </summary>
    ''' <param name="ObservationStatusId"></param>
    ''' <returns>It return the Observation object based on statusId </returns>
    Public Shared Function GetObservationStatus(ByVal ObservationStatusId As Long) As IQueryable(Of PI_TblMastObservation)
        Dim Observation As IQueryable(Of PI_TblMastObservation) = From a In DataContext.PI_TblMastObservations
                                                          Where a.ObserId = ObservationStatusId
                                                          Select a
        Return Observation
    End Function

    ''' <summary>
    ''' To delete the Observation based on status id
    ''' </summary>
    ''' <param name="ObservationStatusId"></param>
    ''' <returns>It return the ObserStatus </returns>
    Public Shared Function DeleteObservationStatus(ByVal ObservationStatusId As Long) As String
        Try
            Dim _ObservationStatus As PI_TblMastObservation
            Dim con As BrareVio
            con = BaseData.DataContext
            _ObservationStatus = (From a In con.PI_TblMastObservations Where a.ObserId = ObservationStatusId Select a).FirstOrDefault()
            ' If no row matched, _ObservationStatus is Nothing and this call throws.
            con.PI_TblMastObservations.DeleteOnSubmit(_ObservationStatus)
            con.SubmitChanges()
            Return _ObservationStatus.ObserId
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    '''  To filter the Observation based on description
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns>It return the Observations</returns>
    Public Shared Function FilterObservationStatus(ByVal description As String) As IQueryable(Of PI_TblMastObservation)
        Dim emp As IQueryable(Of PI_TblMastObservation) _
                        = From a In DataContext.PI_TblMastObservations
                          Where SqlMethods.Like(a.Description, "%" + description + "%")
                          Select a Order By a.Description
        Return emp
    End Function

    ''' <summary>
    ''' To check duplication for Observation 
    ''' </summary>
    ''' <param name="description"></param>
    ''' <param name="ObservationStatusId"></param>
    ''' <returns>It return the count value</returns>

    Public Shared Function CheckDuplicationForObservationStatus(ByVal description As String, ByVal ObservationStatusId As Integer) As Integer
        Dim emp As Integer
        ' An id of 0 is a new entry; otherwise the entry itself is excluded, so keeping its own
        ' description is not counted.
        If (ObservationStatusId = 0) Then
            emp = (From a In DataContext.PI_TblMastObservations
                          Where a.Description = description
                          Select a).Count()
        Else
            emp = (From a In DataContext.PI_TblMastObservations
                             Where (a.Description = description And a.ObserId <> ObservationStatusId)
                             Select a).Count()
        End If
        Return emp
    End Function

End Class
