' Reads, inserts, updates, deletes and searches DormeVelMastCountry rows through the DataContext
' inherited from BaseData, and checks a country's three codes against other rows. The fetch and
' filter methods return deferred queries, while the write methods call SubmitChanges at once.
' UpdateCountry uses GetCountry to load the stored row it compares against. The duplicate check
' opens its own BrareVio context.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Expressions

''' <summary>
''' Shared data access for DormeVelMastCountry rows through the DataContext inherited from BaseData.
''' </summary>
Public Class DLCountry
    Inherits BaseData

#Region "Fetch Queries"
    Public Shared Function GetAllCountrys() As IQueryable(Of DormeVelMastCountry)
        ' The query is sorted by Description and does not run until the caller enumerates it.
        Dim CountryData = (From a In DataContext.DormeVelMastCountries Select a).OrderBy(Function(a) a.Description)
        Return CountryData
    End Function

#Region "AddCountry"
    Public Shared Function InsertCountry(ByVal entityClient As DormeVelMastCountry) As Long
        Dim context = DataContext
        context.DormeVelMastCountries.InsertOnSubmit(entityClient)
        context.SubmitChanges()
        ' The id is read after SubmitChanges, so a key the database assigns during the insert is
        ' the one returned.
        Return (entityClient.CountryId)
    End Function
#End Region

#Region "UpdateCountry"
    Public Shared Function UpdateCountry(ByVal entityClient As DormeVelMastCountry) As Long
        Dim context = DataContext
        ' The creator fields are copied from the stored row, so the update leaves them unchanged.
        Dim tblCountry As DormeVelMastCountry = GetCountry(entityClient.CountryId).FirstOrDefault
        entityClient.CreatorUserID = tblCountry.CreatorUserID
        entityClient.CreationDate = tblCountry.CreationDate
        ' Attaching with the stored row as the original lets the context compare the two and
        ' submit the changed columns.
        context.DormeVelMastCountries.Attach(entityClient, tblCountry)
        context.SubmitChanges()
        Return tblCountry.CountryId
    End Function
#End Region

#Region "GetCountry By Id"
    Public Shared Function GetCountry(ByVal CountryId As Long) As IQueryable(Of DormeVelMastCountry)
        Return (From a In DataContext.DormeVelMastCountries Where a.CountryId = CountryId Select a)
    End Function
#End Region

#Region "Delete Country"
    Public Shared Function DeleteCountry(ByVal CountryId As Long) As String
        Try
            Dim context = DataContext
            Dim tblCountry = (From a In context.DormeVelMastCountries Where a.CountryId = CountryId Select a).FirstOrDefault
            context.DormeVelMastCountries.DeleteOnSubmit(tblCountry)
            context.SubmitChanges()
            Return CStr(tblCountry.CountryId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Filter Country"
    Public Shared Function FilterCountry(ByVal description As String) As IQueryable(Of DormeVelMastCountry)

        ' The description is wrapped in % wildcards, so this is a substring match: "an" matches
        ' "Japan".
        Dim entityCountry = (From a In DataContext.DormeVelMastCountries
                        Where SqlMethods.Like(a.Description, "%" & description & "%")
                        Select a
                        ).OrderBy(Function(a) a.Description)

        Return entityCountry
    End Function
#End Region

#End Region

#Region "Check Duplication for Country"
    ''' <summary>
    ''' The method returns the name of the first code that another row already uses, checking PI,
    ''' then ERP, then INT, or an empty string when none clash. Rows with the given countryId are
    ''' skipped so a record does not clash with itself. For example, with a unique PI code,
    ''' countryId 3, and row 5 holding the same ERP code, the result is "ERPCode".
    ''' </summary>
    Public Shared Function CheckDuplicationForCountry(ByVal PICode As String, ByVal ERPCode As String, ByVal INTCode As String, ByVal countryId As Integer) As String
        Dim context As New BrareVio
        'CheckPiCode
        If (From a In context.DormeVelMastCountries Where a.Code_PI = PICode And a.CountryId <> countryId Select a).Count > 0 Then
            Return "PICode"
        End If
        'Check ERPCode
        If ERPCode IsNot Nothing Then
            If (From a In context.DormeVelMastCountries Where a.Code_ERP = ERPCode AndAlso a.CountryId <> countryId Select a).Count > 0 Then
                Return "ERPCode"
            End If
        End If
        'Check INTCode
        If INTCode IsNot Nothing Then
            If (From a In context.DormeVelMastCountries Where a.Code_INT = INTCode AndAlso a.CountryId <> countryId Select a).Count > 0 Then
                Return "INTCode"
            End If
        End If
        Return String.Empty
    End Function
#End Region

End Class
