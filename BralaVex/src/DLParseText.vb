Imports System.Data.Linq.SqlClient
Imports System.Web.Configuration
Imports System.Web
Imports System.Data.Linq
Imports System.Linq.Dynamic

''' <summary>
''' Data access for parse-text phrases in PI_ParseTable.
''' </summary>
Public Class DLParseText
    Inherits BaseData

    ''' <summary>
    ''' Method which provides collection of process 
    ''' </summary>
    ''' <returns>All Parsetext</returns>
    ''' <remarks></remarks>
    Public Function GetAllParsetext() As IQueryable(Of PI_ParseTable)
        ' Each call gets a fresh context. The query is deferred and runs when enumerated.
        Dim _BrareVioGet As New BrareVio
        Return From a In _BrareVioGet.PI_ParseTables
            Select a
    End Function

    ''' <summary>
    ''' Method which is used to insert a new entity of type PI_ParseTable.
    ''' </summary>
    ''' <param name="entityParse">Parsetext object which contains information which need to be inserted.</param>
    ''' <returns>Record id of newly added Parsetext object as long value.</returns>
    ''' <remarks>PI_ParseTable data object is used insert new Parsetext.</remarks>

    Public Function InsertParsetext(ByVal entityParse As PI_ParseTable) As Int64
        Dim _BrareVio = DataContext
        _BrareVio.PI_ParseTables.InsertOnSubmit(entityParse)
        _BrareVio.SubmitChanges()
        'Return record id
        Return entityParse.ID
    End Function

    ''' <summary>
    ''' Method which is used to update existing PI_ParseTable entity.
    ''' </summary>
    ''' <param name="entityParse">ParseTable object which contains information which need to be updated.</param>
    ''' <returns>Record id of updated PI_ParseTable object as long value.</returns>
    ''' <remarks></remarks>

    Public Function UpdateParsetext(ByVal entityParse As PI_ParseTable) As Int64

        Dim _BrareVioEdit As BrareVio = DataContext

        'Attempt to fetch object that needs to be updated.
        Dim original As PI_ParseTable = (From a In GetParsetext(entityParse.ID) Select a).FirstOrDefault

        ' Only CreationDate is kept from the stored row. Every other column takes the incoming
        ' value.
        entityParse.CreationDate = original.CreationDate ' Setting original date time

        ' original is loaded through GetAllParsetext's own context, so here it only supplies the
        ' before-values for change detection.
        _BrareVioEdit.PI_ParseTables.Attach(entityParse, original)
        'Save changes back to database.
        _BrareVioEdit.SubmitChanges()
        Return entityParse.ID

    End Function
    ''' <summary>
    ''' Method which provides collection of Parsetext when filter it using Parsetext id.
    ''' </summary>
    ''' <param name="ParseTextId">PI_ParseTable id</param>
    ''' <returns>filtered Parsetext as PI_ParseTable objec.</returns>
    ''' <remarks></remarks>

    Public Function GetParsetext(ByVal ParseTextId As Int64) As IQueryable(Of PI_ParseTable)
        ' This builds on GetAllParsetext, so it uses that call's separate context, not
        ' DataContext.
        Return From a In GetAllParsetext() Where a.ID = ParseTextId Select a
    End Function


    Public Function DeleteParsetext(ByVal ParseTextId As Int64) As Int64
        Try
            Dim _BrareVioDel As BrareVio = DataContext
            Dim ObjParsetext As PI_ParseTable = (From a In _BrareVioDel.PI_ParseTables Where a.ID = ParseTextId Select a).FirstOrDefault
            _BrareVioDel.PI_ParseTables.DeleteOnSubmit(ObjParsetext)
            _BrareVioDel.SubmitChanges()
            ' If no row has this ID, ObjParsetext is Nothing and the delete throws before reaching
            ' here.
            Return ObjParsetext.ID 'deleted record id
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when another row already has this description. Excluding ParseTextId stops a
    ''' row being updated from matching itself.
    ''' </summary>
    Public Function CheckDuplicateParsetext(ByVal p_strDescription As String, ByVal ParseTextId As Integer) As Boolean

        Dim _BrareVioDel As BrareVio = New BrareVio

        ' The comparison runs in SQL, so case and trailing-space handling follow the database
        ' collation.
        If (From a In _BrareVioDel.PI_ParseTables Where a.Description = p_strDescription And a.ID <> CLng(ParseTextId) Select a).Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
