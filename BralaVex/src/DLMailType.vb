Imports System
Imports System.Collections.Generic
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions

''' <summary>
''' Unlike DLLookupValues, these are instance methods.
''' </summary>
Public Class DLMailType
    Inherits BaseData

#Region " Constructors "

#End Region

#Region " Utility Functions "

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Get All MailType
    ''' </summary>
    ''' <returns>IQueryable</returns>
    ''' <remarks>Retrieves the MailType from the table PI_MailType</remarks>
    Public Function GetAllMailType() As IQueryable(Of PI_MailType)
        ' Uses its own new context instead of DataContext, so rows read here are tracked apart
        ' from those saved through DataContext.
        Dim dcm As New BrareVio
        Return From a In dcm.PI_MailTypes Select a
    End Function
    ''' <summary>
    ''' Save Mail Type
    ''' </summary>
    ''' <param name="entityMailType">table as data object</param>
    ''' <returns>ID</returns>
    Public Function SaveMailType(ByVal entityMailType As PI_MailType) As Long
        Dim dcm As BrareVio = DataContext
        ' An ID equal to Nothing, the default of zero, means a new record to insert. Any other
        ' ID updates the existing row.
        If entityMailType.ID = Nothing Then
            dcm.PI_MailTypes.InsertOnSubmit(entityMailType)
        Else
            Dim oldMailType As PI_MailType = (From currentData In GetAllMailType Where currentData.ID = entityMailType.ID).FirstOrDefault
            ' Creator and creation date come from the stored row, so an update keeps them
            ' whatever the caller sends.
            entityMailType.CreatedUserId = oldMailType.CreatedUserId
            entityMailType.CreatedDate = oldMailType.CreatedDate
            dcm.PI_MailTypes.Attach(entityMailType, oldMailType)
        End If
        dcm.SubmitChanges()
        ' For an insert, this returns the key written back at submit.
        Return entityMailType.ID
    End Function
    ''' <summary>
    ''' Delete MailType
    ''' </summary>
    ''' <param name="mailTypeId">table id</param>
    ''' <returns>id</returns>
    ''' <remarks>deletes the MailType from the table PI_MailType</remarks>
    Public Function DeleteMailType(ByVal mailTypeId As Long) As String
        Try
            Dim lDataContext As BrareVio = DataContext
            Dim objMailType As PI_MailType = (From a In lDataContext.PI_MailTypes Where a.ID = mailTypeId Select a).FirstOrDefault
            lDataContext.PI_MailTypes.DeleteOnSubmit(objMailType)
            lDataContext.SubmitChanges()
            ' The function returns String, so the Long ID comes back as text.
            Return objMailType.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get MailType according to mail type ID
    ''' </summary>
    ''' <param name="mailTypeId">table id</param>
    ''' <returns>IQueryable list</returns>
    ''' <remarks>method gets the MailType from the table PI_MailType</remarks>
    Public Function GetMailType(ByVal mailTypeId As Long) As IQueryable(Of PI_MailType)
        Return From a In DataContext.PI_MailTypes Where a.ID = mailTypeId Select a
    End Function
    ''' <summary>
    ''' Check Duplication 
    ''' </summary>
    ''' <param name="description">description</param>
    ''' <param name="mailTypeId">mail  type id</param>
    ''' <returns>Number of duplicate entries</returns>
    ''' <remarks>check for Duplicate entry in PI_MailType table</remarks>
    Public Function CheckDuplication(ByVal description As String, ByVal mailTypeId As Long) As Integer
        ' A mailTypeId of zero means a new record, so every row with this description counts.
        ' Otherwise the record itself is left out.
        If mailTypeId = 0 Then
            Return (From a In DataContext.PI_MailTypes Where a.Description = description Select a).Count()
        Else
            Return (From a In DataContext.PI_MailTypes Where a.Description = description And a.ID <> mailTypeId Select a).Count()
        End If
    End Function


#End Region

End Class
