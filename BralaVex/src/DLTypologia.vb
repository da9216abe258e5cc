' Reads and writes rows of the typologia table through the inherited DataContext, and each write
' is submitted at once. Updates load the stored row with GetTypologia and attach the incoming
' entity against it. CheckDuplicationForTypologia counts clashing descriptions so a caller can
' check before saving.
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports System.Web

''' <summary>
''' Data access for the DormeVelMastTypologias table. The methods follow the same rules as
''' DLTechnicoType.
''' </summary>
Public Class DLTypologia
    Inherits BaseData

#Region "Get All TypoLogia"
    ''' GetAllTypologias()> Gets all Typologias 
    Public Shared Function GetAllTypologias() As IQueryable(Of DormeVelMastTypologia)
        Dim entities = From a In DataContext.DormeVelMastTypologias Select a
        Return entities.OrderBy(Function(a) a.Description)
    End Function
#End Region

#Region "Insert Update and Delete"
    Public Shared Function InsertTypologia(ByVal entityTypologia As DormeVelMastTypologia) As Long
        With DataContext
            .DormeVelMastTypologias.InsertOnSubmit(entityTypologia)
            .SubmitChanges()
        End With
        ' With a database-generated key, SubmitChanges fills TypologiaId, so this returns the new
        ' row's key.
        Return entityTypologia.TypologiaId
    End Function
    Public Shared Function UpdateTypologia(ByVal entityTypologia As DormeVelMastTypologia) As Long
        Dim oldEntity As DormeVelMastTypologia
        With DataContext
            oldEntity = GetTypologia(entityTypologia.TypologiaId).FirstOrDefault()
            ' The loaded row supplies the original values, letting SubmitChanges update only the
            ' columns that differ.
            .DormeVelMastTypologias.Attach(entityTypologia, oldEntity)
            .SubmitChanges()
        End With
        Return oldEntity.TypologiaId
    End Function
    Public Shared Function GetTypologia(ByVal TypologiaId As Long) As IQueryable(Of DormeVelMastTypologia)
        Dim entities = From a In DataContext.DormeVelMastTypologias Where a.TypologiaId = TypologiaId Select a
        Return entities
    End Function
    Public Shared Function DeleteTypologia(ByVal TypologiaId As Long) As String
        Try
            With DataContext
                ' No match leaves objTypo Nothing, so DeleteOnSubmit fails and the exception is
                ' rethrown. The Long key returned below is converted to the String return type.
                Dim objTypo As DormeVelMastTypologia = (From a In .DormeVelMastTypologias Where a.TypologiaId = TypologiaId Select a).FirstOrDefault()
                .DormeVelMastTypologias.DeleteOnSubmit(objTypo)
                .SubmitChanges()

                Return objTypo.TypologiaId
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Filters and sortings "
    Public Shared Function FilterTypologia(ByVal description As String) As IQueryable(Of DormeVelMastTypologia)

        ' The LIKE pattern gives a contains match, so "wall" matches "Outer wall". An empty string
        ' matches every non-null description.
        Dim entities = (From a In DataContext.DormeVelMastTypologias Where SqlMethods.Like(a.Description, "%" & description & "%") Select a).Select(Function(a) a)
        Return entities.OrderBy(Function(a) a.Description)
    End Function
    'Checking Duplication
    Public Shared Function CheckDuplicationForTypologia(ByVal description As String, ByVal TypologiaId As Integer) As Integer
        ' Zero means an unsaved record. Otherwise the record's own row is left out, so keeping its
        ' current description does not count as a clash.
        If TypologiaId = 0 Then
            Dim entities = (From a In DataContext.DormeVelMastTypologias Where a.Description = description Select a)
            Return entities.Count
        Else
            Dim entities = (From a In DataContext.DormeVelMastTypologias Where a.Description = description And a.TypologiaId <> TypologiaId Select a)
            Return entities.Count
        End If
    End Function
#End Region

End Class
