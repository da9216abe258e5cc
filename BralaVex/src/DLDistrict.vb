' Reads and writes district rows through the LINQ to SQL context inherited from BaseData. The
' queries return deferred IQueryable results. Insert, update and delete each queue one change and
' call SubmitChanges straight away. UpdateDistrict uses GetDistrict to load the stored row, and
' FilterDistrict builds on GetAllDistricts, so it keeps that ordering. CheckDuplicationForDistrict
' counts descriptions that clash within a country.
Imports System
Imports System.Data.Linq
Imports System.Linq
Imports System.Linq.Expressions
Public Class DLDistrict
    Inherits BaseData

    Public Function GetAllDistricts() As IQueryable(Of PI_District)
        Dim results = From a In DataContext.PI_Districts
                      Select a
                      Order By a.Description
        Return results
    End Function

    Public Function Insertdistrict(ByVal entityClient As PI_District) As Long
        Dim dt As BralaVex.BrareVio = DataContext
        dt.PI_Districts.InsertOnSubmit(entityClient)
        dt.SubmitChanges()
        ' The ID is read after SubmitChanges, so it is the value the entity holds once the insert
        ' has run.
        Return entityClient.ID
    End Function

    Public Function UpdateDistrict(ByVal entityClient As PI_District) As Long
        Dim dt As BralaVex.BrareVio = DataContext
        ' A row with this ID must already exist, because its creation values are read on the next
        ' lines.
        Dim oldRecord As PI_District = GetDistrict(entityClient.ID).FirstOrDefault
        entityClient.CreationDate = oldRecord.CreationDate
        entityClient.CreatorUserID = oldRecord.CreatorUserID
        ' The stored row is attached as the original, so the context can compare old and new
        ' values and update only the changed columns. Copying the two creation fields first keeps
        ' them at their stored values.
        dt.PI_Districts.Attach(entityClient, oldRecord)
        dt.SubmitChanges()
        Return entityClient.ID
    End Function

    Public Function GetDistrict(ByVal DistrictID As Long) As IQueryable(Of PI_District)
        Dim data = From a In DataContext.PI_Districts
                   Where a.ID = DistrictID
                   Select a
        Return data
    End Function

    Public Function DeleteDistrict(ByVal DistrictID As Long) As String
        Dim strret As String
        Try
            Dim dt As BralaVex.BrareVio = DataContext
            Dim objPIInspectionType As PI_District = (From a In dt.PI_Districts
                                                     Where a.ID = DistrictID
                                                     Select a).FirstOrDefault
            dt.PI_Districts.DeleteOnSubmit(objPIInspectionType)

            dt.SubmitChanges()
            ' The Long ID is returned as its text, so 42 becomes "42".
            strret = objPIInspectionType.ID
        Catch ex As Exception
            Throw ex
        End Try
    
        Return strret
    End Function

    Public Function CheckDuplicationForDistrict(ByVal description As String, ByVal districtID As Integer, ByVal Country As Integer) As Integer
        ' An ID of 0 means a row not yet saved, so every match counts. Otherwise the row's own ID
        ' is left out so that it does not clash with itself: district 7 saved again with its own
        ' description in the same country yields 0.
        If districtID = 0 Then
            Dim count = Aggregate a In DataContext.PI_Districts Where
                             a.Description = description And a.CountryId_DormeVelMastCountry = Country Into total = Count()
            Return count
        Else
            Dim count = Aggregate a In DataContext.PI_Districts Where
                            a.Description = description And a.ID <> districtID And a.CountryId_DormeVelMastCountry = Country Into total = Count()
            Return count
        End If
    End Function
    ''' <summary>
    ''' Districts whose description contains the text, sorted by description.
    ''' </summary>
    Public Function FilterDistrict(ByVal description As String) As IQueryable(Of PI_District)
        ' This adds to the query from GetAllDistricts, so the filter and the sort run as one
        ' database query when the result is enumerated.
        Return From a In GetAllDistricts()
               Where a.Description.Contains(description)
    End Function

End Class
