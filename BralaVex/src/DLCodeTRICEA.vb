' Provides static queries, duplicate checks, insert, update and delete for PI_CodeTRI_CEA rows
' through the BrareVio LINQ data context. The read and duplicate-check methods each create their
' own BrareVio, while insert and update go through the shared BaseData.DataContext.
' UpdateCodeTRICEA depends on GetCodeTRICEA(Long) to load the stored row that serves as the
' original values for Attach.
Imports System.Linq


''' <summary>
''' Summary description for DLCodeTRICEA
''' </summary>

Public Class DLCodeTRICEA
    Inherits BaseData

    Public Shared Function GetCodeTRICEA() As IQueryable(Of PI_CodeTRI_CEA)
        Dim dc As New BrareVio()

        ' The query is deferred, so it runs against the database only when the caller enumerates
        ' it, ordered by Description.
        Return From Code In dc.PI_CodeTRI_CEAs Select Code Order By Code.Description

    End Function
    Public Shared Function GetCodeTRICEA(ByVal CodeTRICEAid As Long) As IQueryable(Of PI_CodeTRI_CEA)
        Dim dc As New BrareVio()

        ' The filter is on ID, so the result holds at most one matching row.
        Return From Code In dc.PI_CodeTRI_CEAs Where Code.ID = CodeTRICEAid Select Code Order By Code.Description

    End Function

    ''' <summary>
    ''' This function is user to check duplications on Description
    ''' </summary>
    Public Shared Function CheckDuplicationForCodeTRICEA(ByVal description As String, ByVal CodeTRICEAId As Integer) As Integer
        Dim dc As New BrareVio()

        ' For an Integer, comparing to Nothing means comparing to 0, so an ID of 0 counts every
        ' row with this Description; if two rows match, the result is 2.
        If CodeTRICEAId = Nothing Then
            Return (From s In dc.PI_CodeTRI_CEAs Where s.Description = description Select s).Count
        Else
            ' The record's own ID is excluded so that saving it unchanged does not count as a
            ' duplicate: if rows 5 and 8 share the Description and the ID is 5, the result is 1.
            Return (From s In dc.PI_CodeTRI_CEAs Where s.Description = description And s.ID <> CodeTRICEAId Select s).Count
        End If
    End Function

    ''' <summary>
    ''' This function is user to check duplications on Code
    ''' </summary>
    Public Shared Function CheckDuplicationForCodeTRICEACode(ByVal code As String, ByVal CodeTRICEAId As Integer) As Integer
        Dim dc As New BrareVio()

        ' As in the Description check, an ID of 0 means no row is excluded from the count.
        If CodeTRICEAId = Nothing Then
            Return (From s In dc.PI_CodeTRI_CEAs Where s.Code_TRI_CEA = code Select s).Count
        Else
            Return (From s In dc.PI_CodeTRI_CEAs Where s.Code_TRI_CEA = code And s.ID <> CodeTRICEAId Select s).Count
        End If
    End Function

    ''' <summary>
    ''' This function is used to insert new Code TRI CEA
    ''' </summary>
    Public Shared Function InsertCodeTRICEA(ByVal CodeTRICEA As PI_CodeTRI_CEA) As Long

        Dim dataContext As BrareVio = BaseData.DataContext
        dataContext.PI_CodeTRI_CEAs.InsertOnSubmit(CodeTRICEA)
        dataContext.SubmitChanges()

        ' ID is read only after SubmitChanges has run the insert.
        Return CodeTRICEA.ID

    End Function

    Public Shared Function UpdateCodeTRICEA(ByVal entityCodeTRICEA As PI_CodeTRI_CEA) As Long
        Dim dataContext As BrareVio = BaseData.DataContext

        ' The stored row is loaded through a separate BrareVio context and passed to Attach as the
        ' original values, so changed columns are found by comparing the two.
        Dim original As PI_CodeTRI_CEA = GetCodeTRICEA(entityCodeTRICEA.ID).FirstOrDefault

        dataContext.PI_CodeTRI_CEAs.Attach(entityCodeTRICEA, original)

        dataContext.SubmitChanges()

        Return original.ID

    End Function


    Public Shared Function DeleteCodeTRICEA(ByVal CodeTRICEAid As Long) As String

        Try

            Dim _context As New BrareVio
            Dim CodeTRICEA As New PI_CodeTRI_CEA
            ' FirstOrDefault yields Nothing when no row has this ID.
            CodeTRICEA = (From Code In _context.PI_CodeTRI_CEAs Where Code.ID = CodeTRICEAid Select Code).FirstOrDefault
            _context.PI_CodeTRI_CEAs.DeleteOnSubmit(CodeTRICEA)
            _context.SubmitChanges()
            ' The deleted row's ID is returned as a string.
            Return CStr(CodeTRICEA.ID)

        Catch ex As Exception
            Throw ex

        End Try

    End Function


End Class
