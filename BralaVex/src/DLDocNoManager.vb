' Reads and writes DocNoManager rows through the inherited DataContext, each row holding a
' document type with its prefix, suffix, start number, running number and Active flag. The lookup
' methods return unexecuted queries that callers filter or materialize, and GetDocNoManager also
' supplies the stored row that UpdateDocNoManager attaches against. UpdateDocumentNumber works on
' its own context and connection, copying the given settings and advancing the running number
' inside a serializable transaction. UpdateDocumentActive clears the Active flag on the other rows
' of a type, which narrows what GetDocumentNo finds.
Imports System
Imports System.Data
Imports System.Web
Imports System.Linq
Imports System.Data.SqlClient

Public Class DLDocNoManager
    Inherits BaseData

    ''' <summary>
    ''' Returns every row sorted by DocumentType, and the query runs only when the caller enumerates
    ''' it.
    ''' </summary>
    Public Function GetAllDocNoManager() As IQueryable(Of DocNoManager)

        Return From a In DataContext.DocNoManagers _
               Select a Order By a.DocumentType

    End Function
    ''' <summary>
    ''' Both conditions must hold, and more than one row can match if several rows of the type are
    ''' still active.
    ''' </summary>
    Public Function GetDocumentNo(ByVal DocType As String) As IQueryable(Of DocNoManager)

        Return From a In DataContext.DocNoManagers _
         Where a.DocumentType = DocType And a.Active = True _
               Select a


    End Function
    Public Function GetDocNoManager(ByVal pDocNoManager As Long) As IQueryable(Of DocNoManager)

        Return From a In DataContext.DocNoManagers _
               Where a.ID = pDocNoManager _
               Select a

    End Function

    Public Function InsertDocNoManager(ByVal pDocNoManager As DocNoManager) As Long

        With DataContext
            ' The ID is read after SubmitChanges, so any value the database assigns on insert is
            ' what gets returned.
            .DocNoManagers.InsertOnSubmit(pDocNoManager)
            .SubmitChanges()
            Return pDocNoManager.ID
        End With

    End Function
    Public Function UpdateDocNoManager(ByVal pDocNoManager As DocNoManager) As Long

        With DataContext

            ' The stored row is fetched first so that Attach can compare it with the caller's copy
            ' and update only the columns that differ.
            Dim original As DocNoManager = GetDocNoManager(pDocNoManager.ID).FirstOrDefault()

            .DocNoManagers.Attach(pDocNoManager, original)
            .SubmitChanges()

            Return original.ID

        End With

    End Function

    Public Function UpdateDocumentNumber(ByVal pDocNoManager As DocNoManager) As Long

        Dim target As DocNoManager
        ' A new BrareVio context is used instead of the shared DataContext, so this read and
        ' update run on their own connection and transaction.
        Dim dtcontext As New BrareVio()
        dtcontext.Connection.Open()
        ' Serializable isolation holds the read row locked until commit or rollback, so the read
        ' and the increment happen inside one transaction.
        dtcontext.Transaction = dtcontext.Connection.BeginTransaction(IsolationLevel.Serializable)
        Try

            With dtcontext.DocNoManagers
                target = .Where(Function(a) a.ID = pDocNoManager.ID).FirstOrDefault()
                target.Active = pDocNoManager.Active
                target.CreatedDate = pDocNoManager.CreatedDate
                target.CreatedUserId = pDocNoManager.CreatedUserId
                target.DocumentType = pDocNoManager.DocumentType
                target.Prefix = pDocNoManager.Prefix
                target.StartNo = pDocNoManager.StartNo
                target.Suffix = pDocNoManager.Suffix

                ' For example, with StartNo 1000 and RunningNumber 0 or Nothing, the result is
                ' 1001, and with RunningNumber 1001 it becomes 1002.
                If (target.RunningNumber = 0 OrElse target.RunningNumber Is Nothing) Then
                    target.RunningNumber = target.StartNo + 1
                Else
                    target.RunningNumber = target.RunningNumber + 1
                End If


                ' SubmitChanges uses the transaction set on the context, so the change is not
                ' final until Commit.
                dtcontext.SubmitChanges()


            End With

            dtcontext.Transaction.Commit()

        Catch ex As Exception
            ' On a caught failure the transaction is rolled back, so nothing is saved, and the
            ' error is passed on to the caller.
            dtcontext.Transaction.Rollback()
            dtcontext.Connection.Close()
            Throw
        End Try

        dtcontext.Connection.Close()
        ' The returned value is the running number that was just saved.
        Return target.RunningNumber


    End Function
    Public Function DeleteDocNoManager(ByVal pDocNoManagerId As Long) As String

        Try
            Dim _result As DocNoManager
            With DataContext
                _result = (From a In .DocNoManagers _
                            Where a.ID = pDocNoManagerId _
                            Select a).FirstOrDefault()
                ' When no row matches, nothing is deleted and the result is "0", because the
                ' function returns a String.
                If _result Is Nothing Then
                    Return 0
                End If
                .DocNoManagers.DeleteOnSubmit(_result)
                .SubmitChanges()
                Return _result.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function UpdateDocumentActive(ByVal pDocumentType As String, Id As Long) As Boolean
        Try

            With DataContext
                Dim target As New List(Of DocNoManager)
                ' Both sides are trimmed, so padding does not matter. With rows 1, 2 and 3 of type
                ' "INV" and Id 2, rows 1 and 3 become inactive and row 2 keeps its flag.
                target = .DocNoManagers.Where(Function(a) a.DocumentType.Trim() = pDocumentType.Trim() And a.ID <> Id).ToList
                For Each r1 As DocNoManager In target
                    r1.Active = False
                    ' Each row is saved as soon as it is changed, so if an error occurs part way,
                    ' earlier rows stay saved and the method returns False.
                    .SubmitChanges()
                Next
                Return True
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
