Imports BralaVex
Imports BralaVex.DLEACReferenceValue

Imports System.Runtime.Serialization
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic.Core

''' <summary>
''' Wraps each PI_EACReferenceValue record from DLEACReferenceValue in a data-contract object that
''' also carries its economic activity's code and a "code-description" text, and offers lookup,
''' save, delete, paging and text search over them. Reads share one projection, so each returned
''' object joins one reference-value row with its PI_EconomicActivity. Insert and update first ask
''' the data layer for a duplicate count and write only when it is zero, reporting the outcome
''' through a message key. Paging counts rows and slices them either directly or after a dynamic
''' string filter written against this class's property names.
''' </summary>
<DataContract()>
Public Class BLEACReferenceValue
    Inherits BaseBusiness

    ''' <summary>
    ''' Stored as Long but exposed as Integer; the default Int32.MaxValue still fits when dbId
    ''' converts it with CInt, and any value set through dbId is an Integer, so the conversion
    ''' cannot overflow.
    ''' </summary>
    Private _dbId As Long = Int32.MaxValue
    Private _dbID_PI_EconomicActivities As Long
    Private _dbEACode As String
    Private _dbEACodeDesc As String
    ''' <summary>
    ''' The four rates start at zero rather than Nothing, so an unset instance serializes and saves
    ''' 0 for each.
    ''' </summary>
    Private _dbTF As Decimal? = New Decimal?(0D)
    Private _dbTG As Decimal? = New Decimal?(0D)
    Private _dbTIT As Decimal? = New Decimal?(0D)
    Private _dbTIM As Decimal? = New Decimal?(0D)

    <DataMember()>
    Public Property dbId() As Integer
        Get
            Return CInt(_dbId)
        End Get
        Set(value As Integer)
            _dbId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEACode() As String
        Get
            Return _dbEACode
        End Get
        Set(value As String)
            _dbEACode = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEACodeDesc() As String
        Get
            Return _dbEACodeDesc
        End Get
        Set(value As String)
            _dbEACodeDesc = value
        End Set
    End Property

    <DataMember()>
    Public Property dbID_PI_EconomicActivities() As Long
        Get
            Return _dbID_PI_EconomicActivities
        End Get
        Set(value As Long)
            _dbID_PI_EconomicActivities = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTF() As Decimal?
        Get
            Return _dbTF
        End Get
        Set(value As Decimal?)
            _dbTF = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTG() As Decimal?
        Get
            Return _dbTG
        End Get
        Set(value As Decimal?)
            _dbTG = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTIT() As Decimal?
        Get
            Return _dbTIT
        End Get
        Set(value As Decimal?)
            _dbTIT = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTIM() As Decimal?
        Get
            Return _dbTIM
        End Get
        Set(value As Decimal?)
            _dbTIM = value
        End Set
    End Property

    Public Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue)
        ' ToList runs the query at once; the economic activity is reached through the navigation
        ' property, and code "A01" with description "Crops" gives dbEACodeDesc "A01-Crops".
        Return (From a In DLEACReferenceValue.GetAllEACReferenceValue()
                Select New BLEACReferenceValue With {.dbId = a.ID,
                      .dbID_PI_EconomicActivities = a.ID_PI_EconomicActivities,
                      .dbTF = a.TF,
                      .dbTG = a.TG,
                      .dbTIT = a.TIT,
                      .dbTIM = a.TIM,
                      .dbEACode = a.PI_EconomicActivity.Code,
                      .dbEACodeDesc = String.Concat(a.PI_EconomicActivity.Code, "-", a.PI_EconomicActivity.Description)}).ToList()
    End Function

    Public Function GetEACReferenceValue(pId As Integer) As List(Of BLEACReferenceValue)
        ' Uses the same projection as GetAllEACReferenceValue, limited to what the data layer
        ' returns for pId; no match gives an empty list.
        Return (From a In DLEACReferenceValue.GetEACReferenceValue(pId)
                Select New BLEACReferenceValue With {.dbId = a.ID,
                      .dbID_PI_EconomicActivities = a.ID_PI_EconomicActivities,
                      .dbTF = a.TF,
                      .dbTG = a.TG,
                      .dbTIT = a.TIT,
                      .dbTIM = a.TIM,
                      .dbEACode = a.PI_EconomicActivity.Code,
                      .dbEACodeDesc = String.Concat(a.PI_EconomicActivity.Code, "-", a.PI_EconomicActivity.Description)}).ToList()
    End Function

    Public Function InsertEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
        Dim eacReferenceValue As New PI_EACReferenceValue

        ' A nonzero count from the data layer blocks the write; the economic activity id goes
        ' first and the record id second.
        If CheckDuplicationForEACReferenceValue(pEntity.dbID_PI_EconomicActivities, pEntity.dbId) = 0 Then

            eacReferenceValue.ID = pEntity.dbId
            eacReferenceValue.ID_PI_EconomicActivities = pEntity.dbID_PI_EconomicActivities
            eacReferenceValue.TF = pEntity.dbTF
            eacReferenceValue.TG = pEntity.dbTG
            eacReferenceValue.TIT = pEntity.dbTIT
            eacReferenceValue.TIM = pEntity.dbTIM
            ' The key is set before the data-layer insert runs.
            messageKey = "Added"
            Return DLEACReferenceValue.InsertEACReferenceValue(eacReferenceValue)
        Else
            ' No Return is reached on this path, so the function yields 0, the default Long,
            ' alongside the "Duplication" key.
            messageKey = "Duplication"
        End If
    End Function

    Public Function UpdateEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
        Dim eacReferenceValue As New PI_EACReferenceValue

        If CheckDuplicationForEACReferenceValue(pEntity.dbID_PI_EconomicActivities, pEntity.dbId) = 0 Then

            eacReferenceValue.ID = pEntity.dbId
            eacReferenceValue.ID_PI_EconomicActivities = pEntity.dbID_PI_EconomicActivities
            eacReferenceValue.TF = pEntity.dbTF
            eacReferenceValue.TG = pEntity.dbTG
            eacReferenceValue.TIT = pEntity.dbTIT
            eacReferenceValue.TIM = pEntity.dbTIM
            ' Update mirrors insert, differing only in this success key and the data-layer call;
            ' on duplication it also returns 0.
            messageKey = "LowerClientUpdate"

            Return DLEACReferenceValue.UpdateEACReferenceValue(eacReferenceValue)
        Else
            messageKey = "Duplication"
        End If
    End Function

    Public Function DeleteEACReferenceValue(pId As Integer, pEconomicActivityId As Long) As Long
        ' Both the record id and its economic activity id are passed through unchanged, and the
        ' data layer's result is returned as is.
        Return DLEACReferenceValue.DeleteEACReferenceValue(pId, pEconomicActivityId)
    End Function

    Private Function CheckDuplicationForEACReferenceValue(value As Long, ecnomicActivitiesId As Long) As Integer
        Return DLEACReferenceValue.CheckDuplicationForEACReferenceValue(value, ecnomicActivitiesId)
    End Function

    Public Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue)
        recordCount = DLEACReferenceValue.GetAllEACReferenceValue().Count()

        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
        ' to 30.
        Dim skipRows = pageIndex * pageSize
        Dim eacreferencevalue As List(Of BLEACReferenceValue)

        ' In Visual Basic a Nothing string equals String.Empty, so a missing filter also takes the
        ' unfiltered branch.
        If filterCondition = String.Empty Then
            ' Skip and Take run on the entity query before projection, and recordCount is the full
            ' row count.
            eacreferencevalue = GetReadOnlyData(DLEACReferenceValue.GetAllEACReferenceValue().Skip(skipRows).Take(pageSize)).ToList()
            recordCount = DLEACReferenceValue.GetAllEACReferenceValue().Count()
        Else
            ' The Where string from System.Linq.Dynamic.Core is parsed against the projected type,
            ' so it must name properties such as dbEACode or dbTF; recordCount below counts all
            ' matches, not just this page.
            eacreferencevalue = GetReadOnlyData(DLEACReferenceValue.GetAllEACReferenceValue()).Where(filterCondition).Skip(skipRows).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLEACReferenceValue.GetAllEACReferenceValue()).Where(filterCondition).Count()
        End If

        Return eacreferencevalue
    End Function

    Private Function GetReadOnlyData(iqEACReferenceValue As IQueryable(Of PI_EACReferenceValue)) As IQueryable(Of BLEACReferenceValue)
        ' Returns a deferred query with no ToList, so callers can still add Skip, Take, Where or
        ' Count before it runs.
        Return (From a In iqEACReferenceValue
                Select New BLEACReferenceValue With {.dbId = a.ID,
                      .dbID_PI_EconomicActivities = a.ID_PI_EconomicActivities,
                      .dbTF = a.TF,
                      .dbTG = a.TG,
                      .dbTIT = a.TIT,
                      .dbTIM = a.TIM,
                      .dbEACode = a.PI_EconomicActivity.Code,
                      .dbEACodeDesc = String.Concat(a.PI_EconomicActivity.Code, "-", a.PI_EconomicActivity.Description)})

    End Function

    Public Function GetFilterData(pDescription As String) As List(Of BLEACReferenceValue)
        ' The pattern wraps pDescription in %, so it matches anywhere in "code-description" and a
        ' search by code also finds rows; % or _ inside pDescription act as LIKE wildcards.
        Return GetReadOnlyData(DLEACReferenceValue.GetAllEACReferenceValue) _
            .Where(Function(a) SqlMethods.Like(a.dbEACodeDesc,
                                                      String.Concat("%", pDescription, "%"))).ToList()
    End Function

End Class
