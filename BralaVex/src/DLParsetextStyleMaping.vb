Imports System.Data.Linq.SqlClient
Imports System.Web.Configuration
Imports System.Web
Imports System.Data.Linq
''' <summary>
''' Data access for mappings between a parse-text phrase and a request type.
''' </summary>
Public Class DLParsetextStyleMaping
    Inherits BaseData

    ''' <summary>
    ''' Each call gets a fresh context, separate from DataContext.
    ''' </summary>
    Public Function GetPhraseTextStyle() As IQueryable(Of PI_PhraseTextStyleMapping)
        Return (From a In New BrareVio().PI_PhraseTextStyleMappings Select a)
    End Function

    ''' <summary>
    ''' Method which is used to insert a new entity of type PI_PhraseTextStyleMapping.
    ''' </summary>
    ''' <param name="entityParse">Phrase text style object which contains information which need to be inserted.</param>
    ''' <returns>Record id of newly added phrase text style object as long value.</returns>
    ''' <remarks>PI_PhraseTextStyleMapping data object is used insert new phrase text style.</remarks>

    Public Function InsertPhraseTextStyle(ByVal entityParse As PI_PhraseTextStyleMapping) As Int64
        Dim _BrareVio = DataContext
        _BrareVio.PI_PhraseTextStyleMappings.InsertOnSubmit(entityParse)
        _BrareVio.SubmitChanges()
        'Return record id
        Return entityParse.ID
    End Function

    ''' <summary>
    ''' Method which is used to update existing PI_PhraseTextStyleMapping entity.
    ''' </summary>
    ''' <param name="entityParse">Phrase text style object which contains information which need to be updated.</param>
    ''' <returns>Record id of updated PI_PhraseTextStyleMapping object as long value.</returns>
    ''' <remarks></remarks>

    Public Function UpdatePhraseTextStyle(ByVal entityParse As PI_PhraseTextStyleMapping) As Int64

        Dim _BrareVioEdit As BrareVio = DataContext

        'Attempt to fetch object that needs to be updated.
        Dim original As PI_PhraseTextStyleMapping = (From a In GetPhraseTextStylebyId(entityParse.ID) Select a).FirstOrDefault

        ' Unlike the other updates, no dates or creator fields are copied from original, so every
        ' column takes the incoming value.
        _BrareVioEdit.PI_PhraseTextStyleMappings.Attach(entityParse, original)
        'Save changes back to database.
        _BrareVioEdit.SubmitChanges()
        Return entityParse.ID

    End Function

    Public Function GetPhraseTextStylebyId(ByVal ParseTextId As Int64) As IQueryable(Of PI_PhraseTextStyleMapping)
        Return From a In GetPhraseTextStyle() Where a.ID = ParseTextId Select a
    End Function

    Public Function DeletePhraseTextStyle(ByVal ParseTextId As Int64) As Int64
        Try
            Dim _BrareVioDel As BrareVio = DataContext
            Dim ObjParsetext As PI_PhraseTextStyleMapping = (From a In _BrareVioDel.PI_PhraseTextStyleMappings Where a.ID = ParseTextId Select a).FirstOrDefault
            _BrareVioDel.PI_PhraseTextStyleMappings.DeleteOnSubmit(ObjParsetext)
            _BrareVioDel.SubmitChanges()
            ' If no row has this ID, ObjParsetext is Nothing and the delete throws before reaching
            ' here.
            Return ObjParsetext.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The result is inverted relative to the name: True means no mapping exists yet for this
    ''' phrase and request type, and False means one already exists.
    ''' </summary>
    Public Function CheckDuplicatePhraseTextStyle(ByVal ParseTextId As Integer, ByVal Inspectiontype As Integer) As Boolean

        Dim _BrareVioDel As BrareVio = New BrareVio
        ' Unlike CheckDuplicateParsetext, the row's own ID is not excluded, so on update its
        ' existing pair counts as taken.
        If (From a In _BrareVioDel.PI_PhraseTextStyleMappings Where a.ID_PI_ParseTable = CLng(ParseTextId) And a.ID_PI_RequestType = CLng(Inspectiontype) Select a).Count = 0 Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
