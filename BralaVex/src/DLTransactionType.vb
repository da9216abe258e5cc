' Stores PI_TransactionType rows through the shared DataContext. These rows link a Code or INTCode
' to a DocumentType. The shared methods list, fetch, insert and update rows. GetClientParameter
' supplies the stored row that UpdateClientParameter attaches against, after the creation fields
' have been copied from it so they are kept. The instance methods DeleteTransactype and
' GetTransasctiontypeByCode work on the same table, the second returning only the DocumentType for
' a Code.
Imports System
Imports System.Web
Imports System.Linq
Imports System.Data.SqlClient

Public Class DLTransactionType
    Inherits BaseData

    Public Shared Function GetAllClientParameters() As IQueryable(Of PI_TransactionType)

        Dim _result = From a In DataContext.PI_TransactionTypes _
                      Select a

        Return _result


    End Function
    Public Shared Function InsertClientParameter(ByVal entityClientParameter As PI_TransactionType) As Long

        With DataContext

            .PI_TransactionTypes.InsertOnSubmit(entityClientParameter)

            .SubmitChanges()

        End With

        Return entityClientParameter.ID
    End Function
    Public Shared Function UpdateClientParameter(ByVal entityClientParameter As PI_TransactionType) As Long

        With DataContext

            Dim original As PI_TransactionType = GetClientParameter(entityClientParameter.ID).FirstOrDefault()

            ' The creation date and user are copied from the stored row, so Attach sees them as
            ' unchanged and they are not overwritten by the caller's values.
            entityClientParameter.CreatedDate = original.CreatedDate
            entityClientParameter.CreatedUserId = original.CreatedUserId
            .PI_TransactionTypes.Attach(entityClientParameter, original)

            .SubmitChanges()

            Return original.ID

        End With

    End Function
    Public Shared Function GetClientParameter(ByVal ParameterID As Long) As IQueryable(Of PI_TransactionType)

        Return From a In DataContext.PI_TransactionTypes _
               Where a.ID = ParameterID _
               Select a

    End Function

    Function DeleteTransactype(ByVal typeid As Long) As Long

        Try
            Dim _result As PI_TransactionType
            With DataContext
                _result = (From a In .PI_TransactionTypes _
                            Where a.ID = typeid _
                            Select a).FirstOrDefault()
                .PI_TransactionTypes.DeleteOnSubmit(_result)
                .SubmitChanges()
                ' Assigning to the function name sets the return value, which is the deleted row's
                ' ID.
                DeleteTransactype = _result.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Function GetTransasctiontypeByCode(pCode As String) As String

        ' If no row has this Code, the result is Nothing, and if several do, only the first one's
        ' DocumentType is returned.
        Return (From a In DataContext.PI_TransactionTypes _
                                Where a.Code = pCode _
                                Select a.DocumentType).FirstOrDefault()
    End Function


    Shared Function GetTransTypeByINTCode(ByVal intcode As String) As PI_TransactionType


        ' Returns the first row with this INTCode, or Nothing when there is none.
        Return (From a In DataContext.PI_TransactionTypes _
                     Where a.INTCode = intcode _
                        Select a).FirstOrDefault

    End Function

End Class
