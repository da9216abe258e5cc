Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLCodeTRICEA
    Inherits BaseBusiness

    Private _dbID As Long
    Private _dbCode_TRI_CEA As String
    Private _dbDescription As String

#Region " Constructor "
    Sub New()
        ' dbID is a Long but starts at Integer.MaxValue (2147483647), so a default instance still
        ' fits the CInt conversions in the duplication checks.
        dbID = Integer.MaxValue
    End Sub
#End Region

#Region "Properties"
    <DataMember()> Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    <DataMember()> Public Property dbCode_TRI_CEA() As String
        Get
            Return _dbCode_TRI_CEA
        End Get
        Set(ByVal value As String)
            _dbCode_TRI_CEA = value
        End Set
    End Property
    <DataMember()> Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
#End Region

#Region " Methods "

    Public Function GetAllCodeTRICEA() As List(Of BLCodeTRICEA)
        Dim iqECodeTRICEA As IQueryable(Of PI_CodeTRI_CEA) = DLCodeTRICEA.GetCodeTRICEA()
        Return GetData(iqECodeTRICEA)
    End Function

    ''' <summary>
    ''' Returns a list even for a single id, so the caller reads the first item or gets an empty
    ''' list when nothing matches.
    ''' </summary>
    Public Function GetCodeTRICEA(ByVal eCodeTRICEAid As Long) As List(Of BLCodeTRICEA)
        Dim iqECodeTRICEA As IQueryable(Of PI_CodeTRI_CEA) = DLCodeTRICEA.GetCodeTRICEA(eCodeTRICEAid)
        Return GetData(iqECodeTRICEA)
    End Function

    ''' <summary>
    ''' CInt narrows the Long id to Integer and throws OverflowException for any id outside the
    ''' Integer range; the integer result comes back from the data layer unchanged.
    ''' </summary>
    Public Function CheckDuplicationForCodeTRICEA(ByVal description As String, ByVal CodeTRICEAId As Long) As Integer
        Return DLCodeTRICEA.CheckDuplicationForCodeTRICEA(description, CInt(CodeTRICEAId))
    End Function

    Public Function CheckDuplicationForCodeTRICEACode(ByVal code As String, ByVal CodeTRICEAId As Long) As Integer
        Return DLCodeTRICEA.CheckDuplicationForCodeTRICEACode(code, CInt(CodeTRICEAId))
    End Function

    ''' <summary>
    ''' Only the id, description and code are copied into a new entity, and the returned Long is
    ''' whatever the data layer's insert gives back.
    ''' </summary>
    Public Function InsertCodeTRICEA(ByVal poData As BLCodeTRICEA) As Long
        Dim eCodeTRICEA As New PI_CodeTRI_CEA
        eCodeTRICEA.ID = poData.dbID
        eCodeTRICEA.Description = poData.dbDescription
        eCodeTRICEA.Code_TRI_CEA = poData.dbCode_TRI_CEA

        Return DLCodeTRICEA.InsertCodeTRICEA(eCodeTRICEA)
    End Function

    ''' <summary>
    ''' Builds a new detached entity with the same three-field mapping as the insert, so any other
    ''' column the data layer keeps depends on how it applies the update.
    ''' </summary>
    Public Function UpdateCodeTRICEA(ByVal poData As BLCodeTRICEA) As Long
        Dim eCodeTRICEA As New PI_CodeTRI_CEA
        eCodeTRICEA.ID = poData.dbID
        eCodeTRICEA.Description = poData.dbDescription
        eCodeTRICEA.Code_TRI_CEA = poData.dbCode_TRI_CEA

        Return DLCodeTRICEA.UpdateCodeTRICEA(eCodeTRICEA)
    End Function

    Public Function DeleteCodeTRICEA(ByVal eCodeTRICEAId As Long) As String
        Return DLCodeTRICEA.DeleteCodeTRICEA(eCodeTRICEAId)
    End Function

    ''' <summary>
    ''' Runs the query immediately with ToList, unlike GetReadOnlyData, which leaves the projection
    ''' deferred.
    ''' </summary>
    Private Function GetData(ByVal iqECodeTRICEA As IQueryable(Of PI_CodeTRI_CEA)) As List(Of BLCodeTRICEA)
        'Use the LINQ query you built to populate our list of POCO objects we'll be returning 
        Return (From ent As PI_CodeTRI_CEA In iqECodeTRICEA _
                Select New BLCodeTRICEA With {
                    .dbCode_TRI_CEA = ent.Code_TRI_CEA,
                    .dbDescription = ent.Description,
                    .dbID = ent.ID}).ToList()
    End Function

    ''' <summary>
    ''' pageIndex is zero-based, so beginLoad = pageIndex * pageSize; with pageIndex 2 and pageSize
    ''' 10 it skips 20 rows and returns rows 21 to 30, and recordCount comes back holding the total
    ''' used for the pager.
    ''' </summary>
    Public Function GetPagingCodeTRICEA(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLCodeTRICEA)
        recordCount = DLCodeTRICEA.GetCodeTRICEA.Count
        Dim beginLoad As Integer = pageIndex * pageSize
        ' In VB a Nothing string equals String.Empty, so a null filter also takes this unfiltered
        ' path.
        If (filterCondition = String.Empty) Then
            Dim CodeTRICEAList = GetReadOnlyData((From ent As PI_CodeTRI_CEA In DLCodeTRICEA.GetCodeTRICEA() Skip beginLoad Take pageSize)).ToList

            recordCount = DLCodeTRICEA.GetCodeTRICEA.Count
            Return CodeTRICEAList
        Else
            Dim CodeTRICEASet = GetReadOnlyData(DLCodeTRICEA.GetCodeTRICEA)
            ' The filter is parsed at run time by System.Linq.Dynamic.Core against the projected
            ' BLCodeTRICEA, so the condition string must name dbID, dbCode_TRI_CEA or
            ' dbDescription, not the entity's own column names.
            Dim filteredCodeTRICEA = CodeTRICEASet.Where(filterCondition)
            Dim CodeTRICEAList = (From itm In filteredCodeTRICEA Skip beginLoad Take pageSize).ToList

            ' Counting the filtered query runs a separate query, so recordCount reflects only the
            ' rows matching the filter, not the whole table.
            recordCount = filteredCodeTRICEA.Count

            Return CodeTRICEAList
        End If
    End Function

    ''' <summary>
    ''' Leaves the projection deferred so that the later Where, Skip and Take calls compose onto the
    ''' same query before it runs.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCodeTRICEA As IQueryable(Of PI_CodeTRI_CEA)) As IQueryable(Of BLCodeTRICEA)

        Return From ent As PI_CodeTRI_CEA In iqCodeTRICEA
                Select New BLCodeTRICEA With {.dbCode_TRI_CEA = ent.Code_TRI_CEA,
                                              .dbDescription = ent.Description,
                                              .dbID = ent.ID}
    End Function

#End Region

End Class
