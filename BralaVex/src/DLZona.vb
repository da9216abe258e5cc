' Inserts, edits, deletes and lists zona rows. Writes go through the shared DataContext, while
' GetMaxId and GetAllZona each create their own BrareVio.
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Data.Linq

Public Class DLZona
    Inherits BaseData

    Public Shared Function InsertZona(zonas As List(Of DormeVelZona)) As Boolean
        Dim dc As BrareVio = DataContext
        Try
            ' Each inserted zona gets its ZonaID from DLServiceConfig.GetRowNumber called with one
            ' above the current maximum. Only AgendamentorId, ZonaName and LocalId are copied from
            ' the input objects.
            Dim n As Integer = GetMaxId()
            n = n + 1
            zonas = (From a In zonas Select New DormeVelZona With {.ZonaID = DLServiceConfig.GetRowNumber(n),
                                                                                .AgendamentorId = a.AgendamentorId,
                                                                                .ZonaName = a.ZonaName,
                                                                                .LocalId = a.LocalId}).ToList
            dc.DormeVelZonas.InsertAllOnSubmit(zonas)
            dc.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function EditZona(zonas As List(Of DormeVelZona)) As Boolean
        Dim dc As BrareVio = DataContext
        Try
            dc.DormeVelZonas.AttachAll(zonas)
            ' Attached objects start out unchanged. Refreshing with KeepCurrentValues loads the
            ' database values as originals while keeping the supplied values, so SubmitChanges
            ' writes only the differences.
            dc.Refresh(RefreshMode.KeepCurrentValues, dc.DormeVelZonas)
            dc.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub DeleteZona(pZonaId As Integer, PAgendamentorId As Integer)
        Dim dc As BrareVio = DataContext
        ' Both the zona id and the agendamentor id must match, and unlike the client address
        ' writes no transaction is used.
        Dim zonaobj As DormeVelZona = (From a In dc.DormeVelZonas
                                     Where a.ZonaID = pZonaId And a.AgendamentorId = PAgendamentorId Select a).FirstOrDefault
        dc.DormeVelZonas.DeleteOnSubmit(zonaobj)
        dc.SubmitChanges()
    End Sub

    ''' <summary>
    ''' Uses its own new BrareVio, separate from the shared DataContext.
    ''' </summary>
    Public Shared Function GetMaxId() As Integer
        Dim localMaxId As Integer
        Dim dc = New BrareVio
        ' Casting to Integer? lets Max yield Nothing on an empty table, which If turns into 0, so
        ' the first insert works from 0 + 1 = 1.
        localMaxId = If((From a In dc.DormeVelZonas Select CType(a.ZonaID, Integer?)).Max, 0)
        Return IIf(IsDBNull(localMaxId), 0, localMaxId)
    End Function

    Public Shared Function GetAllZona() As IQueryable(Of DormeVelZona)
        Dim dc As BrareVio = New BrareVio()
        Return (From a In dc.DormeVelZonas Select a)
    End Function

End Class
