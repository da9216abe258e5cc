' Reads and writes formula header records through LINQ to SQL style data contexts. Reads use the
' shared DataContext from BaseData, while each write creates its own BrareVio context and commits
' with SubmitChanges. A new header starts with an empty preview, which the three-argument
' UpdateFormulaConfigHeader overload fills in later.
Imports System.Data.Common

Public Class DLFormulaConfigHeader
    Inherits BaseData

    ''' <summary>
    ''' Returns a deferred query for one client and vertical, newest first. Rows that were never
    ''' modified sort by CreationDate, so a header created Monday and modified Friday sorts ahead of
    ''' one created Wednesday and never modified.
    ''' </summary>
    Public Shared Function GetAllFormula(ByVal ClientId As Integer, ByVal Id_businessverticals As Long) As System.Linq.IQueryable(Of PI_FormulaHeader)
        Return (From a In DataContext.PI_FormulaHeaders
                Where a.ClientID_DormeVelClientBasic = ClientId And a.ID_BusinessVerticals = Id_businessverticals And Not False
                Select a
                Order By (If(a.ModifiedDate Is Nothing, a.CreationDate, a.ModifiedDate)) Descending)

    End Function

    Public Function InsertFormulaConfigHeader(ByVal pFormulaHeader As PI_FormulaHeader) As Long
        Dim DB As New BrareVio
        Try
            ' Any failure in the insert is caught and 0 is returned, so callers can treat 0 as
            ' failure. ID is read after SubmitChanges, so a key generated by the database on
            ' insert is returned.
            pFormulaHeader.CreationDate = GetCurrentDateTime()
            pFormulaHeader.FormulaPreview = String.Empty
            DB.PI_FormulaHeaders.InsertOnSubmit(pFormulaHeader)
            DB.SubmitChanges()
            Return pFormulaHeader.ID
        Catch ex As Exception
            Return (0)
        End Try
    End Function
    Public Function UpdateFormulaConfigHeader(ByVal pFormulaHeader As PI_FormulaHeader) As Long
        Dim DB As New BrareVio
        Dim existingFormulaHeader As PI_FormulaHeader = (From a In DataContext.PI_FormulaHeaders
                                                         Where a.ID = pFormulaHeader.ID
                                                         Select a).FirstOrDefault
        pFormulaHeader.ModifiedDate = GetCurrentDateTime()
        pFormulaHeader.CreatorUserID = existingFormulaHeader.CreatorUserID
        pFormulaHeader.CreationDate = existingFormulaHeader.CreationDate
        DB.PI_FormulaHeaders.Attach(pFormulaHeader, existingFormulaHeader)
        DB.SubmitChanges()
        Return (existingFormulaHeader.ID)
    End Function
    Public Function DeleteFormulaConfigHeader(ByVal p_FormulaHeaderId As Long) As Long

        Try
            Dim DB As New BrareVio
            Dim existingFormulaHeader As PI_FormulaHeader = (From a In DB.PI_FormulaHeaders
                                                             Where a.ID = p_FormulaHeaderId
                                                             Select a).FirstOrDefault

            ' On success this returns -1 rather than the deleted ID. Any exception is rethrown to
            ' the caller.
            DB.PI_FormulaHeaders.DeleteOnSubmit(existingFormulaHeader)
            DB.SubmitChanges()


            Return (-1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' An ID of 0 counts every header with this description in the client and vertical. A nonzero
    ''' ID excludes that header itself, so editing header 5 while keeping its own name returns 0
    ''' when no other header uses the name.
    ''' </summary>
    Public Function CheckDuplicationFormulaConfigHeader(ByVal ClientId As Integer, ByVal BusinessverticalsId As Long, ByVal description As String, ByVal FormulaConfigHeaderId As Integer) As Integer
        Dim duplicateFormulaConfig As Integer
        If FormulaConfigHeaderId = 0 Then
            duplicateFormulaConfig = (From a In DataContext.PI_FormulaHeaders
                                               Where a.Description = description And
                                               a.ClientID_DormeVelClientBasic = ClientId And a.ID_BusinessVerticals = BusinessverticalsId And Not False
                                               Select a).Count
        Else
            duplicateFormulaConfig = (From a In DataContext.PI_FormulaHeaders
                                                Where a.Description = description And
                                                a.ID <> FormulaConfigHeaderId And Not False And
                                                a.ClientID_DormeVelClientBasic = ClientId And a.ID_BusinessVerticals = BusinessverticalsId And Not False
                                                Select a).Count
        End If

        Return duplicateFormulaConfig
    End Function

    ''' <summary>
    ''' Returns a query that yields at most one row, since rows are matched on ID.
    ''' </summary>
    Public Function GetFormulaHeader(ByVal pFormulaHeaderId As Long) As System.Linq.IQueryable(Of PI_FormulaHeader)
        Return (From a In DataContext.PI_FormulaHeaders
                Where a.ID = pFormulaHeaderId
                Select a)
    End Function

    Public Function UpdateFormulaConfigHeader(ByVal intFormulaHeaderID As Long, ByVal strFormulaPreview As String, ByVal modifierUserID As Integer) As Long
        Dim objFormulaHeader As PI_FormulaHeader
        Dim objBrareVio As New BrareVio
        Dim objFormulaHeaderNew As PI_FormulaHeader = New PI_FormulaHeader()
        ' The row is loaded and changed in the same context, so change tracking saves only the new
        ' preview and modified date. The creator fields are assigned to themselves and keep their
        ' stored values.
        objFormulaHeader = (From a In objBrareVio.PI_FormulaHeaders Where a.ID = intFormulaHeaderID Select a).FirstOrDefault
        objFormulaHeader.ModifiedDate = GetCurrentDateTime()
        objFormulaHeader.CreatorUserID = objFormulaHeader.CreatorUserID
        objFormulaHeader.CreationDate = objFormulaHeader.CreationDate
        objFormulaHeader.FormulaPreview = strFormulaPreview
        objBrareVio.SubmitChanges()
        Return objFormulaHeader.ID
    End Function


End Class
