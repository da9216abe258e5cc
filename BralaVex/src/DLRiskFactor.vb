' Reads and writes risk factor records and the rows that link each factor to scales, using LINQ to
' SQL through the shared DataContext from BaseData. Insert and update save the factor row and then
' rebuild its scale links, and delete removes the links before the factor. Scale links are
' inserted through a separate BrareVio context, so that insert is submitted on its own, apart from
' DataContext.
Imports System.Linq
Imports System.Web
Imports System.Data.Linq.SqlClient


Public Class DLRiskFactor
    Inherits BaseData


    Public Shared Function GetAllRiskFactor() As IQueryable(Of PI_TblMastRiskFactor)

        Return (From a In DataContext.PI_TblMastRiskFactors Order By a.ID).AsQueryable

    End Function

    ''' <summary>
    ''' The factor is submitted first so that its database-generated ID exists before any scale link
    ''' is built from it.
    ''' </summary>
    Public Shared Function InsertRiskFactor(ByVal pEntity As PI_TblMastRiskFactor, ByVal lstRiskScale As List(Of PI_TblRiskFactorScale)) As Long

        With DataContext

            pEntity.CreationDate = GetCurrentDateTime()

            .PI_TblMastRiskFactors.InsertOnSubmit(pEntity)

            .SubmitChanges()

            If lstRiskScale IsNot Nothing Then

                ' Each incoming link is rebuilt with only its scale ID kept, and the new factor ID
                ' is filled in.
                lstRiskScale = (From a In lstRiskScale Select New PI_TblRiskFactorScale With {.ID_PI_TblMastRiskFactor = pEntity.ID, .ScaleId_PI_TblMastScale = a.ScaleId_PI_TblMastScale}).ToList
                InsertRiskScale(lstRiskScale)

            End If

            Return pEntity.ID

        End With

    End Function

    ''' <summary>
    ''' Every existing link under pOldCode is deleted, and new links are keyed by pEntity.ID. The
    ''' stored row's creator and creation date are copied over so an update never changes them. The
    ''' stored row's ID is returned.
    ''' </summary>
    Public Shared Function UpdateRiskFactor(ByVal pEntity As PI_TblMastRiskFactor, ByVal pOldCode As Integer, ByVal lstRiskScale As List(Of PI_TblRiskFactorScale)) As Long
        With DataContext
            DeleteScaleId(pOldCode)

            If lstRiskScale IsNot Nothing Then
                lstRiskScale = (From a In lstRiskScale Select New PI_TblRiskFactorScale With {.ID_PI_TblMastRiskFactor = pEntity.ID, .ScaleId_PI_TblMastScale = a.ScaleId_PI_TblMastScale}).ToList
                InsertRiskScale(lstRiskScale)

            End If
            ' If no row has pOldCode, FirstOrDefault gives Nothing, and the next line throws a
            ' NullReferenceException.
            Dim oldRiskFactorEntity = GetRiskFactor(pOldCode).FirstOrDefault
            pEntity.CreatorUserID = oldRiskFactorEntity.CreatorUserID
            pEntity.CreationDate = oldRiskFactorEntity.CreationDate
            pEntity.ModifiedDate = GetCurrentDateTime()

            ' Attaching with the loaded row as the original lets SubmitChanges compare the two and
            ' update the changed columns.
            .PI_TblMastRiskFactors.Attach(pEntity, oldRiskFactorEntity)
            .SubmitChanges()
            Return oldRiskFactorEntity.ID


        End With
    End Function
    ''' <summary>
    ''' Queues every link row for the factor ID, then submits at once.
    ''' </summary>
    Private Shared Function DeleteScaleId(ByVal RiskFactCode As Integer) As Boolean
        With DataContext
            .PI_TblRiskFactorScales.DeleteAllOnSubmit((From a In .PI_TblRiskFactorScales Where a.ID_PI_TblMastRiskFactor = RiskFactCode).ToList)
            .SubmitChanges()

        End With

    End Function


    ''' <summary>
    ''' A Nothing list inserts nothing.
    ''' </summary>
    Public Shared Sub InsertRiskScale(ByVal lstRiskScale As List(Of PI_TblRiskFactorScale))

        Dim db As New BrareVio

        If lstRiskScale IsNot Nothing Then
            db.PI_TblRiskFactorScales.InsertAllOnSubmit(lstRiskScale)
            db.SubmitChanges()

        End If

    End Sub
    Public Shared Function GetRiskFactor(ByVal pCode As Integer) As IQueryable(Of PI_TblMastRiskFactor)

        ' Returns a query rather than an entity, so callers pick the row, for example with
        ' FirstOrDefault.
        Return (From a In DataContext.PI_TblMastRiskFactors Where a.ID = pCode Select a)

    End Function

    ''' <summary>
    ''' Wrapping the text in % on both sides gives a contains match, so "low" matches "Very low
    ''' risk". Any % or _ typed by the user also acts as a wildcard.
    ''' </summary>
    Public Shared Function FilterRiskFactor(ByVal pDescription As String) As IQueryable(Of PI_TblMastRiskFactor)

        Return (From a In DataContext.PI_TblMastRiskFactors _
                    Where SqlMethods.Like(a.Description, "%" & pDescription & "%")).Select(Function(a) a).OrderBy(Function(a) a.Description)

    End Function

    ''' <summary>
    ''' Counts rows with the same description. An ID of -1 means insert, so every row counts.
    ''' Otherwise the edited row is excluded, so editing row 5 when only that row has the text
    ''' returns 0.
    ''' </summary>
    Public Shared Function CheckDuplication(ByVal pCode As Integer, ByVal pDescription As String) As Integer

        '------ If is insert because will be not setting ID, so
        '------ we just check the description
        With DataContext

            If pCode = -1 Then
                Return (From a In .PI_TblMastRiskFactors Where a.Description = pDescription Select a).Count
            Else
                Return (From a In .PI_TblMastRiskFactors Where (a.Description = pDescription) And (a.ID <> pCode) Select a).Count
            End If

        End With

    End Function

    Public Shared Function DeleteRisk(ByVal pCode As Integer) As Long

        Try
            With DataContext

                ' Links are removed first so no link is left pointing at the deleted factor.
                DeleteScaleId(pCode)
                Dim ent = (From a In .PI_TblMastRiskFactors Where a.ID = pCode Select a).FirstOrDefault
                .PI_TblMastRiskFactors.DeleteOnSubmit(ent)
                .SubmitChanges()
                Return ent.ID

            End With


        Catch ex As Exception
            Throw ex
        End Try


    End Function
    Public Shared Function GetAllRiskFactorScale(ByVal RiskFactorId As Integer) As IQueryable(Of PI_TblRiskFactorScale)
        With DataContext

            ' Zero means no filter, so every link row is returned.
            If RiskFactorId = 0 Then
                Return (From a In .PI_TblRiskFactorScales Select a)
            Else

                ' The column is nullable, so rows whose factor ID is null compare as Nothing and
                ' are turned into False, which leaves them out.
                Return (From a In .PI_TblRiskFactorScales Where If(a.ID_PI_TblMastRiskFactor = RiskFactorId, False) Select a)

            End If

        End With
    End Function

End Class
