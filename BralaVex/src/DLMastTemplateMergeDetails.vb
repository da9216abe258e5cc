' Stores merge templates as one header row plus ordered detail rows. InsertTemplateMerge creates a
' header or updates an existing one, and returns the id that the caller then gives to the detail
' rows passed to InsertTemplateMergeDetails. On update it first clears the old detail rows, so the
' caller re-inserts the full set. GetTemplateMergeDetails reads the details back in MergeOrder,
' and DeleteTemplateMerge removes the details before the header.
Imports System.Linq
Imports Data.System

Public Class DLMastTemplateMergeDetails
    Inherits BaseData

    Public Shared Function GetTemplateMergeDetails(ByVal MergeId As Int32) As IQueryable(Of DormeVelMastTemplateMergeDetail)

        ' A fresh context is built for each call. The query is deferred, so it runs only when the
        ' caller enumerates it.
        Dim p_Query As IQueryable(Of DormeVelMastTemplateMergeDetail) = From a In (New BrareVio).DormeVelMastTemplateMergeDetails
                                Where a.MergeId = MergeId
                           Order By a.MergeOrder
                           Select a

        Return p_Query

    End Function

    Public Shared Function InsertTemplateMerge(ByVal hTemplateDesc As String, ByVal CreatedBy As Int32, ByVal aMergId As Integer) As Int32

        Dim p_Result As Int32
        Dim ctx As New BrareVio

        Dim dtm As New DormeVelMastTemplateMerge

        dtm.Template_Desc = hTemplateDesc

        ' For an Integer, Nothing is 0, so both tests match only zero. Zero means no header exists
        ' yet.
        If aMergId = 0 Or aMergId = Nothing Then

            dtm.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
            dtm.CreatorUserId = CreatedBy
            ctx.DormeVelMastTemplateMerges.InsertOnSubmit(dtm)
            ctx.SubmitChanges()
            ' MergeId is read only after SubmitChanges, so any id assigned by the database is
            ' already in place.
            p_Result = dtm.MergeId
        Else
            Dim dtm1 As DormeVelMastTemplateMerge = (From a In ctx.DormeVelMastTemplateMerges
                                    Where a.MergeId = aMergId).SingleOrDefault
            dtm1.Template_Desc = hTemplateDesc
            dtm1.ModifierUserId = CreatedBy

            dtm1.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
            ctx.SubmitChanges()
            ' The header change is saved first, through this method's own context. The old details
            ' are then removed through the shared DataContext, so the two saves are separate.
            DeleteTemplateMergeDetail(aMergId)
            p_Result = aMergId
        End If


        Return p_Result

    End Function
    Public Shared Function InsertTemplateMergeDetails(ByVal entityTemplateDet As List(Of DormeVelMastTemplateMergeDetail)) As Int32

        Dim ctx As New BrareVio
        ctx.DormeVelMastTemplateMergeDetails.InsertAllOnSubmit(entityTemplateDet)
        ctx.SubmitChanges()

        ' This is the count of the list passed in, not a count read back from the database.
        Return entityTemplateDet.Count
    End Function

    Public Shared Function DeleteTemplateMergeDetail(ByVal MergeId As Int32) As Int64

        Try

            Dim _DataContext As BrareVio = BaseData.DataContext
            Dim lstTemplateMergeDetails As List(Of DormeVelMastTemplateMergeDetail) = (From _Data In _DataContext.DormeVelMastTemplateMergeDetails
                                                                                            Where _Data.MergeId = MergeId
                                                                                             Select _Data).ToList

            _DataContext.DormeVelMastTemplateMergeDetails.DeleteAllOnSubmit(lstTemplateMergeDetails)
            _DataContext.SubmitChanges()

            Return MergeId
        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Shared Function DeleteTemplateMerge(ByVal MergeId As Int32) As Int64


        ' Details go first, so no detail rows are left pointing at a header that is already gone.
        DeleteTemplateMergeDetail(MergeId)

        Dim _DataContext As BrareVio = BaseData.DataContext
        Dim DeleteTemplateMergeRecord As DormeVelMastTemplateMerge = (From _Data In _DataContext.DormeVelMastTemplateMerges
                                                                     Where _Data.MergeId = MergeId
                                                                      Select _Data).FirstOrDefault

        _DataContext.DormeVelMastTemplateMerges.DeleteOnSubmit(DeleteTemplateMergeRecord)
        _DataContext.SubmitChanges()

        Return MergeId
    End Function

End Class
