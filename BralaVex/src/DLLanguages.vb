' Shared data access for language records: it lists them sorted by description, reads one by ID,
' inserts, updates, deletes and checks for duplicates. Update and delete look the row up by ID
' before SubmitChanges. The duplicate check should run before an insert or update.
Imports System.Data.SqlClient

Public Class DLLanguages
    Inherits BaseData

#Region "Languages:"
    Public Shared Function GetAllLanguages() As IQueryable(Of Language)
        Dim db = DataContext
        ' Sorted by Description so callers receive alphabetical lists.
        Return From a In db.Languages Select a Order By a.Description
    End Function

    Public Shared Function InsertLanguages(ByVal entityClient As Language) As Long
        Dim db = DataContext
        db.Languages.InsertOnSubmit(entityClient)
        db.SubmitChanges()
        Return entityClient.ID
    End Function

    ''' <summary>
    ''' GetLanguages supplies the stored row as original state for Attach, so only changed columns
    ''' are written.
    ''' </summary>
    Public Shared Function UpdateLanguages(ByVal entityClient As Language) As Long
        Dim db = DataContext
        Dim entity = (From a In (GetLanguages(entityClient.ID))).FirstOrDefault
        db.Languages.Attach(entityClient, entity)
        db.SubmitChanges()
        Return entity.ID
    End Function
    Public Shared Function DeleteLanguages(ByVal LanguagesID As Long) As String
        Try
            Dim db = DataContext
            Dim entity = (From a In db.Languages Where a.ID = LanguagesID).FirstOrDefault
            db.Languages.DeleteOnSubmit(entity)
            db.SubmitChanges()
            Return entity.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function GetLanguages(ByVal LanguagesID As Long) As IQueryable(Of Language)
        Dim db = DataContext
        Dim enties = From a In db.Languages Where a.ID = LanguagesID
        Return From a In enties Select a
    End Function
    ''' <summary>
    ''' Any single matching code counts: new Code "EN" with an existing row's Code "EN" gives 1 even
    ''' if the other codes differ; LanguagesID 0 means a new record, otherwise its own row is
    ''' excluded.
    ''' </summary>
    Public Shared Function CheckDuplicationForLanguages(ByVal Code As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal LanguagesID As Integer) As Integer
        Dim db = DataContext
        If LanguagesID = 0 Then
            Return (From a In db.Languages Where a.Code = Code Or a.ERPCode = ERPCode Or a.INTCode = INTCode).Count()
        Else
            Return (From a In db.Languages Where (a.ID <> LanguagesID And (a.Code = Code Or a.ERPCode = ERPCode Or a.INTCode = INTCode))).Count()
        End If

    End Function

#End Region

End Class
