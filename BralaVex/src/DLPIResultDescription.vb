' Reads and writes PI_ResultDescription rows through the DataContext inherited from BaseData,
' using LINQ to SQL. The read methods build deferred queries that run only when the caller
' enumerates them. The insert, update and delete methods each submit their change at once and
' return the affected row's ID. UpdateResult depends on the shared GetResults(Long) to load the
' stored row, which LINQ to SQL then uses as the original state when it builds the update.
Imports System.Data.Linq

Public Class DLPIResultDescription
    Inherits BralaVex.BaseData

    ''To get the list of results according to service type Id

    Public Shared Function GetAllResults(ByVal serviceId As Integer) As IQueryable(Of PI_ResultDescription)
        ' Rows are matched on ServiceTypeId_DormeVelMastServiceType and sorted by DisplayValue, so
        ' callers get them in display order without sorting again.
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ServiceTypeId_DormeVelMastServiceType = serviceId
                Order By a.DisplayValue).AsQueryable


    End Function

    ''' <summary>
    ''' Uses the same ID filter as GetResultData, GetResults(Long) and GetCreationDateAndId, so any
    ''' of them can serve a lookup by ID.
    ''' </summary>
    Public Function GetResultsDescription(ByVal ResultID As Long) As IQueryable(Of PI_ResultDescription)
        Dim obj As IQueryable(Of PI_ResultDescription) = DataContext.PI_ResultDescriptions
        Return (From a In obj
                Where a.ID = ResultID
                Select a).AsQueryable
    End Function

    Public Function InsertProductResult(ByVal ParamProductResult As PI_ResultDescription) As Long
        Try
            Dim _DC As BrareVio = DataContext
            _DC.PI_ResultDescriptions.InsertOnSubmit(ParamProductResult)
            _DC.SubmitChanges()
            ' ID is read from the entity after SubmitChanges, so it holds the value stored by the
            ' insert rather than the value passed in.
            Return ParamProductResult.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'To edit in PI_ResultDescription
    Public Function UpdateResult(ByVal entityResult As PI_ResultDescription) As Long
        Dim _DC As BrareVio = DataContext
        Try
            ' The stored row is looked up by the incoming ID and given to Attach as the original,
            ' so LINQ to SQL can compare the two and write only the columns that differ.
            Dim objResult As PI_ResultDescription = GetResults(entityResult.ID).FirstOrDefault
            _DC.PI_ResultDescriptions.Attach(entityResult, objResult)
            _DC.SubmitChanges()
            ' objResult was found by entityResult.ID, so this returns that same ID.
            Return objResult.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''To get the result data to be updated
    Public Function GetResultData(ByVal ResultId As Long) As IQueryable(Of PI_ResultDescription)
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ID = ResultId
                Select a).AsQueryable
    End Function
    ''To Delete the result data
    Public Function DeleteResultData(ByVal ResultId As Long) As String
        Try
            Dim _DC As BrareVio = DataContext
            ' If no row has this ID, FirstOrDefault gives Nothing, and the delete fails with an
            ' exception that the Catch rethrows.
            Dim obj As PI_ResultDescription = (From a In _DC.PI_ResultDescriptions
                    Where a.ID = ResultId
                    Select a).FirstOrDefault

            _DC.PI_ResultDescriptions.DeleteOnSubmit(obj)
            _DC.SubmitChanges()
            ' The numeric ID is converted to String by the function's declared return type.
            Return obj.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''To get the Result according resultId
    Public Shared Function GetResults(ByVal ResultId As Long) As IQueryable(Of PI_ResultDescription)
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ID = ResultId
                Select a).AsQueryable

    End Function
    ''To get result according Service Type Id And Description from PI_Result
    Public Function GetResults(ByVal ServiceTypeId As Long, ByVal description As String) As IQueryable(Of PI_ResultDescription)
        ' Both conditions must hold: the row's service type matches and its ResultType equals the
        ' given text.
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ServiceTypeId_DormeVelMastServiceType = ServiceTypeId _
                                And a.ResultType = description
                Select a).AsQueryable
    End Function

    ''' <summary>
    ''' Applies the same filter as GetResults(Long, String).
    ''' </summary>
    Public Function GetResultsForUpdate(ByVal ServiceTypeId As Long, ByVal ResultDescription As String) As IQueryable(Of PI_ResultDescription)
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ServiceTypeId_DormeVelMastServiceType = ServiceTypeId _
                                And a.ResultType = ResultDescription
                Select a).AsQueryable
    End Function

    ''' <summary>
    ''' Returns whole rows matched by ID, not only the creation date and ID columns.
    ''' </summary>
    Public Function GetCreationDateAndId(ByVal ResultId As Long) As IQueryable(Of PI_ResultDescription)
        Return (From a In DataContext.PI_ResultDescriptions
                Where a.ID = ResultId
                Select a).AsQueryable
    End Function

End Class
