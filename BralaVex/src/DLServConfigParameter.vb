' Data access for master parameter records and the zone links that tie each parameter to a local.
' Reads go through the shared DataContext inherited from BaseData and mostly return deferred
' queries. InsertParams saves a parameter on a fresh BrareVio context, then deletes the
' parameter's zone links and re-inserts them through InsertParameterZone. DeleteParameter runs
' inside an explicit transaction: it removes the zone links and the row, and rewrites RowNo on the
' rows that follow it in the same element.
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports System.Linq
Imports System.Web
Imports System


Public Class DLServConfigParameter
    Inherits BaseData
    ''' <summary>
    ''' Returns the active parameters of one element, ordered by RowNo, leaving out ParameterID;
    ''' with the default of 0 only a row whose id is 0 would be left out.
    ''' </summary>
    Public Shared Function GetGroupParameters(ElementId As Integer, Optional ByVal ParameterID As Integer = 0) As IQueryable(Of DormeVelMastParameter)
        Return From a In DataContext.DormeVelMastParameters Where (a.ElementId = ElementId AndAlso a.IsActive = True AndAlso a.ParameterID <> ParameterID) Select a Order By a.RowNo
    End Function
    ''' <summary>
    ''' A nonzero ElementId takes precedence over ParameterID, so GetParameters(5) filters by
    ''' parameter id only because ElementId defaults to 0. IsActive False means no activity filter,
    ''' not inactive rows only. The ParameterID branch is the only one without ordering.
    ''' </summary>
    Public Shared Function GetParameters(Optional ByVal ParameterID As Integer = 0, Optional ByVal ElementId As Integer = 0, Optional ByVal IsActive As Boolean = False) As IQueryable(Of DormeVelMastParameter)
        If ElementId <> 0 Then
            'Return the list of record of only specific record
            If IsActive = True Then
                Return From a In DataContext.DormeVelMastParameters Where (a.ElementId = ElementId AndAlso a.IsActive = True) Select a Order By a.RowNo
            Else
                Return From a In DataContext.DormeVelMastParameters Where ((a.ElementId = ElementId)) Select a Order By a.RowNo
            End If
        ElseIf ParameterID <> 0 Then
            If IsActive = True Then
                Return From a In DataContext.DormeVelMastParameters Where (a.ParameterID = ParameterID AndAlso a.IsActive = True) Select a
            Else
                Return From a In DataContext.DormeVelMastParameters Where (a.ParameterID = ParameterID) Select a
            End If
        Else
            If IsActive = True Then
                Return From a In DataContext.DormeVelMastParameters Where (a.IsActive = True) Select a Order By a.RowNo
            Else
                Return From a In DataContext.DormeVelMastParameters Select a Order By a.RowNo
            End If
        End If
    End Function
    ''' <summary>
    ''' When ParameterID is nonzero, the stored row is passed to Attach as the original so the new
    ''' values are saved as an update. If no zone list is given, the existing links are read first
    ''' so they are re-created after the reset.
    ''' </summary>
    Public Shared Function InsertParams(ByVal entityParems As DormeVelMastParameter, ByVal ElementId As Integer, ByVal ParameterID As Integer, ByVal lstParemZona As List(Of DormeVelParameterZone)) As Long
        Dim _BrareVio As New BrareVio
        If ParameterID <> 0 Then
            Dim ParameterOld As DormeVelMastParameter = GetParameters(ParameterID).FirstOrDefault
            entityParems.ParameterID = ParameterID
            If lstParemZona Is Nothing Then
                lstParemZona = DLParameterZona.GetAllParameterZona(ParameterID).ToList
            End If
            _BrareVio.DormeVelMastParameters.Attach(entityParems, ParameterOld)
        Else
            ' The CType makes Max run in memory over all parameters. If the element has no rows,
            ' Max yields Nothing and GetValueOrDefault gives 0, so the first row gets RowNo 1; if
            ' the highest is 4, the new row gets 5.
            Dim LastRownoOfElement As Integer = (From a In CType(GetParameters(), IEnumerable(Of DormeVelMastParameter)) Where a.ElementId = ElementId Select a.RowNo).Max.GetValueOrDefault(0)
            entityParems.RowNo = LastRownoOfElement + 1
            _BrareVio.DormeVelMastParameters.InsertOnSubmit(entityParems)
        End If
        ' The zone links below are built from entityParems.ParameterID, so this submit must come
        ' first; for an insert, that is the key the saved row now carries.
        _BrareVio.SubmitChanges()
        If ParameterID <> 0 Then
            ' The existing links are cleared before the copies are inserted, so the stored links
            ' end up matching lstParemZona.
            DLParameterZona.DeleteParamZona(ParameterID, New List(Of Integer))
        End If
        If Not lstParemZona Is Nothing Then
            ' New entities are built so each link carries the saved ParameterID and is fresh for
            ' the new context.
            lstParemZona = (From a In lstParemZona Select New DormeVelParameterZone With {.LocalId = a.LocalId, .ParameterID = entityParems.ParameterID, .ParamZoneId = a.ParamZoneId}).ToList
            InsertParameterZone(lstParemZona)
        End If
        Return entityParems.ParameterID
    End Function
    ''' <summary>
    ''' All links are inserted in one submit on a separate context; a null list does nothing.
    ''' </summary>
    Public Shared Sub InsertParameterZone(ByVal lstParemZona As List(Of DormeVelParameterZone))
        Dim _BrareVio As New BrareVio
        If Not lstParemZona Is Nothing Then
            _BrareVio.DormeVelParameterZones.InsertAllOnSubmit(lstParemZona)
            _BrareVio.SubmitChanges()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when another parameter of the same element has this Description. Excluding
    ''' ParameterId lets an edited record keep its own name; pass 0 for a new record.
    ''' </summary>
    Public Shared Function ChkDulkicateParam(ByVal ParameterId As Integer, ByVal ElementID As Integer, ByVal Parameter As String) As Boolean
        Dim ChkDulkicate = (From a In BaseData.DataContext.DormeVelMastParameters Where a.ElementId = ElementID And a.Description = Parameter And a.ParameterID <> ParameterId Select a).ToList
        If ChkDulkicate.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    Public Shared Function NextParaMeterExistChecking(ByVal ParaMeterId As Integer) As String
        ' Returns the description of the first diagnostic whose NextParaMeterID points at this
        ' parameter, or Nothing when none does.
        Return (From a In BaseData.DataContext.DormeVelMastDiagnosticos Where a.NextParaMeterID = ParaMeterId Select a.Description).FirstOrDefault
    End Function

    Public Shared Function DeleteParameter(ByVal ParameterID As Long) As String
        Dim dbTransaction As System.Data.Common.DbTransaction = Nothing

        Dim entityObj As DormeVelMastParameter = Nothing
        Dim lstParams As List(Of DormeVelMastParameter) = Nothing
        Dim _BrareVio = DataContext
        Dim _BrareVio2 = DataContext
        Try
            ' The connection is opened explicitly so that one transaction covers the link deletion
            ' and the submit; Finally closes it on every path.
            _BrareVio.Connection.Open()
            dbTransaction = _BrareVio.Connection.BeginTransaction
            _BrareVio.Transaction = dbTransaction
            'Delete relative parameter zona
            DLParameterZona.DeleteParamZona(CInt(ParameterID), Nothing)
            entityObj = (From a In _BrareVio.DormeVelMastParameters Where a.ParameterID = ParameterID Select a).FirstOrDefault
            lstParams = (From a In _BrareVio2.DormeVelMastParameters Where (a.ElementId = entityObj.ElementId AndAlso a.RowNo > entityObj.RowNo) Select a).ToList()
            ' Every listed column is copied, so the attached rows keep their data while RowNo
            ' takes the value from DLServiceConfig.GetRowNumber, based on the deleted row's RowNo.
            lstParams = (From a In lstParams Select New DormeVelMastParameter With {.RowNo = DLServiceConfig.GetRowNumber(entityObj.RowNo), .ParameterID = a.ParameterID, .Description = a.Description, .ElementId = a.ElementId, .ImportId = a.ImportId, .IsActive = a.IsActive, .Weigtage = a.Weigtage, .CriteriaHelp = a.CriteriaHelp}).ToList
            _BrareVio.DormeVelMastParameters.AttachAll(lstParams)
            _BrareVio.DormeVelMastParameters.DeleteOnSubmit(entityObj)
            ' KeepCurrentValues loads the database values as originals while keeping the new
            ' RowNo, so SubmitChanges writes those rows as updates.
            _BrareVio.Refresh(RefreshMode.KeepCurrentValues, _BrareVio.DormeVelMastParameters)
            _BrareVio.SubmitChanges()
            dbTransaction.Commit()
            Return ParameterID
        Catch ex As Exception
            If (Not (dbTransaction) Is Nothing) AndAlso dbTransaction IsNot "" Then
                dbTransaction.Rollback()

                Throw ex
            Else
                Throw
            End If
        Finally
            _BrareVio.Connection.Close()
        End Try
    End Function

    Public Shared Function CHL_GetParametersData(ByVal ElementId As Integer, ByVal ZonaId As Integer, ByVal AgendamentID As Integer) As IQueryable(Of DormeVelMastParameter)
        Dim _BrareVio As BrareVio = DataContext

        ' The local is found from the zona and agendamento pair; if none matches, FirstOrDefault
        ' gives 0.
        Dim LocalId As Integer = (From a In _BrareVio.DormeVelZonas Where a.ZonaID = ZonaId And a.AgendamentorId = AgendamentID Select ZonaLocalId = a.LocalId).FirstOrDefault
        'Return the list of record of only specific record
        Return From a In _BrareVio.DormeVelMastParameters Join b In _BrareVio.DormeVelParameterZones On a.ParameterID Equals b.ParameterID Where (a.ElementId = ElementId AndAlso b.LocalId = LocalId And a.IsActive = True) Select a Order By a.RowNo

    End Function
    Public Shared Function GetAllParametersOnService(ByVal ServiceId As Integer, ByVal NaturezaId As Integer, ByVal ElementID As Integer) As List(Of DormeVelMastParameter)
        ' Filters through the element navigation on ServiceId and NaturezaId, and on ElementID;
        ' ToList runs the query at once.
        Return (From a In BaseData.DataContext.DormeVelMastParameters Where (a.DormeVelMastElement.ServiceId = ServiceId AndAlso a.DormeVelMastElement.NaturezaId = NaturezaId AndAlso a.ElementId = ElementID) Select a).ToList
    End Function

End Class
