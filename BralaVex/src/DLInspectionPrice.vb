' Data access for inspection price records: it lists, reads by ID, inserts, updates, deletes and
' checks for duplicates through the query context supplied by the inherited DataContext member.
' Update and delete look the row up by ID first, and each write ends with SubmitChanges. The
' duplicate check is meant to run before an insert or update, so that one district, checklist and
' product combination is not priced twice.
Imports System.Data.SqlClient

Public Class DLInspectionPrice
    Inherits BaseData

#Region "Inspection:"
    Public Function GetAllInspectionPrice() As IQueryable(Of PI_InspectionPrice)
        Dim db = DataContext
        Return From a In db.PI_InspectionPrices Select a
    End Function

    ''' <summary>
    ''' Returns the ID the entity holds after SubmitChanges.
    ''' </summary>
    Public Function InsertInspectionPrice(ByVal entityResources As PI_InspectionPrice) As Long
        Dim db = DataContext
        db.PI_InspectionPrices.InsertOnSubmit(entityResources)
        db.SubmitChanges()
        Return entityResources.ID
    End Function

    ''' <summary>
    ''' Loads the stored row via GetInspectionPriceByid and attaches the incoming entity with that
    ''' row as its original state, so SubmitChanges writes the differing columns.
    ''' </summary>
    Public Function UpdateResourcesAllocated(ByVal entityResources As PI_InspectionPrice) As Long
        Dim db = DataContext
        Dim entity = (From a In (GetInspectionPriceByid(entityResources.ID))).FirstOrDefault
        db.PI_InspectionPrices.Attach(entityResources, entity)
        db.SubmitChanges()
        Return entity.ID
    End Function
    Public Function GetInspectionPriceByid(ByVal Id As Long) As IQueryable(Of PI_InspectionPrice)
        Dim db = DataContext
        Dim enties = From a In db.PI_InspectionPrices Where a.ID = Id
        Return From a In enties Select a
    End Function
    ''' <summary>
    ''' Fetches the row by ID, then removes it on SubmitChanges.
    ''' </summary>
    Public Function DeleteInspectionPrice(ByVal Id As Long) As String
        Try
            Dim db = DataContext
            Dim entity = (From a In db.PI_InspectionPrices Where a.ID = Id).FirstOrDefault
            db.PI_InspectionPrices.DeleteOnSubmit(entity)
            db.SubmitChanges()
            Return entity.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Counts rows with the same district, checklist and product; ID 0 means a new record,
    ''' otherwise the record's own row is excluded, e.g. editing ID 7 ignores row 7.
    ''' </summary>
    Public Function CheckDuplicationForInspectionPrice(ByVal ID As Long, ByVal ID_District As Long, ByVal ID_Checklist As Long, ByVal ID_Product As Long) As Integer
        Dim db = DataContext
        If ID = 0 Then
            Return (From a In db.PI_InspectionPrices Where (a.ID_District = ID_District And a.ID_Checklist = ID_Checklist And a.ID_Product = ID_Product)).Count()
        Else
            Return (From a In db.PI_InspectionPrices Where a.ID_District = ID_District And a.ID_Checklist = ID_Checklist And a.ID_Product = ID_Product And a.ID <> ID).Count()
        End If
    End Function
#End Region

End Class
