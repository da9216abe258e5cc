Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

''' <summary>
''' Data access for postal codes. Every member is Shared and works through the DataContext
''' inherited from BaseData.
''' </summary>
Public Class DLPostalCode

    Inherits BaseData

    ''' <summary>
    ''' This Is a function to get all PostalCode
    ''' </summary>
    ''' <returns>if success return List of PostalCode</returns>

    Public Shared Function GetAllPostalCode() As IQueryable(Of PI_PostalCode)
        Dim qr = (From a In DataContext.PI_PostalCodes
                  Select a)
        ' The query is deferred, so callers can add filters or paging that still run as one
        ' SQL statement.
        Return qr
    End Function

    ''' <summary>
    ''' This Function Is used to get PostaCode with input is ID
    ''' </summary>
    ''' <param name="ParamID">ID of PostalCode</param>
    ''' <returns>if success return an element</returns>

    Public Shared Function GetPostalCode(ByVal ParamID As Long) As IQueryable(Of PI_PostalCode)
        Dim qr = (From a In GetAllPostalCode()
                 Where a.ID = ParamID
                 Select a)
        Return qr

    End Function

    ''' <summary>
    ''' This Function is Used to Insert a PostalCode
    ''' </summary>
    ''' <param name="ParamPostalCode">An PostalCode Object</param>
    ''' <returns>>And ID of New PostalCode</returns>

    Public Shared Function InsertPostalCode(ByVal ParamPostalCode As PI_PostalCode) As Long
        Dim db As BrareVio = DataContext
        ' The creation date is always set here, replacing any value the caller put on the
        ' object.
        ParamPostalCode.CreationDate = GetCurrentDatetime
        db.PI_PostalCodes.InsertOnSubmit(ParamPostalCode)
        db.SubmitChanges()
        Return ParamPostalCode.ID
    End Function

    ''' <summary>
    ''' This Function Is used to change or update an PostalCode
    ''' </summary>
    ''' <param name="ParamPostalCode">An PostalCode Object</param>
    ''' <returns>And ID of changed PostalCode</returns>

    Public Shared Function UpdatePostalCode(ByVal ParamPostalCode As PI_PostalCode) As Long
        Dim db As BrareVio = DataContext
        ' The stored row is read first so the creator and creation date come from the
        ' database, not from the caller.
        Dim PostalCodeFromDB = GetPostalCode(ParamPostalCode.ID).FirstOrDefault
        ParamPostalCode.ModifiedDate = GetCurrentDateTime
        ParamPostalCode.CreatorUserId = PostalCodeFromDB.CreatorUserId
        ParamPostalCode.CreationDate = PostalCodeFromDB.CreationDate
        ' Attaching with the stored row as the original state lets LINQ to SQL write only the
        ' columns that differ.
        db.PI_PostalCodes.Attach(ParamPostalCode, PostalCodeFromDB)
        db.SubmitChanges()
        Return PostalCodeFromDB.ID
    End Function

    ''' <summary>
    ''' This Function Id Used to Delete An PostalCode
    ''' </summary>
    ''' <param name="ParamID">Id of PostalCode</param>
    ''' <returns>And ID of deleted PostalCode</returns>

    Public Shared Function DeletePostalCode(ByVal ParamID As Long) As String
        Try
            Dim db As BrareVio = DataContext
            Dim postalCodeToDelete = (From a In db.PI_PostalCodes
                               Where a.ID = ParamID
                               Select a).FirstOrDefault
            db.PI_PostalCodes.DeleteOnSubmit(postalCodeToDelete)
            db.SubmitChanges()
            Return postalCodeToDelete.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Using to filter PostalCode by condition
    ''' </summary>
    ''' <param name="code">Code of PostalCode</param>
    Public Shared Function FilterPostalCode(ByVal code As String) As IQueryable(Of PI_PostalCode)
        Dim db As BrareVio = DataContext
        ' The code is wrapped in % so it matches anywhere; for example, "12" matches "3120".
        ' An empty code matches every non-null code.
        Dim Qr = (From a In db.PI_PostalCodes
                 Where SqlMethods.Like(a.Code, "%" & code & "%")
                 Select a).OrderBy(Function(a) a.Code)
        Return Qr


    End Function
    ''' <summary>
    ''' This function is used for checking duplicate data of PostalCode
    ''' </summary>
    ''' <returns># of row duplicates</returns>
    Public Shared Function CheckDuplicationForPostalCode(ByVal code As String, ByVal locality As String, ByVal ParamId As Integer) As Integer
        Dim duplicateCount As Integer
        ' ID 0 means a new record, so every match counts. Otherwise the record itself is
        ' excluded, so saving it unchanged gives 0. Comparison ignores case.
        If ParamId = 0 Then
            duplicateCount = (From a In DataContext.PI_PostalCodes
                    Where a.Code.ToLower = code.ToLower
                    Where a.Locality.ToLower = locality.ToLower
                   ).Count
        Else : duplicateCount = (From a In DataContext.PI_PostalCodes
                    Where a.Code.ToLower = code.ToLower
                    Where a.Locality.ToLower = locality.ToLower
                    Where a.ID <> ParamId
                   ).Count

        End If
        Return duplicateCount

    End Function

End Class
