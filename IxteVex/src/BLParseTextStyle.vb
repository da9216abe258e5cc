Imports BralaVex
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Linq.Dynamic.Core


''' <summary>
''' Business entity and service for mapping records that tie a parse table and a request
''' (inspection) type to a style name. Each public method creates its own DLParsetextStyleMaping
''' data-access object. Read methods project PI_PhraseTextStyleMapping rows into new
''' BLParseTextStyle instances, taking the inspection type text from the related PI_RequestType's
''' Description. Saving picks insert or update from dbID and reports which through a message key.
''' Paging accepts an optional System.Linq.Dynamic.Core filter string that is evaluated against the
''' projected properties.
''' </summary>
Public Class BLParseTextStyle
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' The backing fields are Long, but the public properties are Int32, so every get and set
    ''' converts between the two types.
    ''' </summary>
    Dim _dbID As Long
    Dim _dbParseTextID As Long
    Dim _dbInspectionTypeID As Long
    Dim _dbStyleName As String
    Dim _dbInspectionType As String
    ''' <summary>
    ''' DataMember includes each property in data-contract serialization, so callers on the service
    ''' side see these five values.
    ''' </summary>
    <DataMember()> _
    Public Property dbID() As Int32
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int32)
            _dbID = value
        End Set
    End Property
    <DataMember()> _
Public Property dbParseTextID() As Int32
        Get
            Return _dbParseTextID
        End Get
        Set(ByVal value As Int32)
            _dbParseTextID = value
        End Set
    End Property
    <DataMember()> _
Public Property dbInspectionTypeID() As Int32
        Get
            Return _dbInspectionTypeID
        End Get
        Set(ByVal value As Int32)
            _dbInspectionTypeID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbStyleName() As String
        Get
            Return _dbStyleName
        End Get
        Set(ByVal value As String)
            _dbStyleName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbInspectionType() As String
        Get
            Return _dbInspectionType
        End Get
        Set(ByVal value As String)
            _dbInspectionType = value
        End Set
    End Property


#End Region

#Region " Methods: Public "
    Public Function GetAllParseTextStyle() As List(Of BLParseTextStyle)
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        Dim ListParseTextStyle As List(Of BLParseTextStyle)
        ' Every row is read through GetPhraseTextStyle, and the inspection type text comes from
        ' the PI_RequestType navigation's Description rather than from a stored column.
        ListParseTextStyle = (From a In daParsetextStyleMapping.GetPhraseTextStyle Select New BLParseTextStyle With _
                             {.dbID = CInt(a.ID),
                             .dbParseTextID = CInt(a.ID_PI_ParseTable),
                             .dbInspectionTypeID = CInt(a.ID_PI_RequestType),
                             .dbStyleName = a.StyleName,
                             .dbInspectionType = a.PI_RequestType.Description}).ToList

        Return ListParseTextStyle
    End Function
    Public Function GetDataByParseTableId(ParseTextId As Integer) As List(Of BLParseTextStyle)
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        Dim ListParseTextStyle As List(Of BLParseTextStyle)
        ' The parse-table filter is applied to the source rows before projection, so only matching
        ' mappings are built.
        ListParseTextStyle = (From a In daParsetextStyleMapping.GetPhraseTextStyle.Where(Function(a) a.ID_PI_ParseTable = ParseTextId) Select New BLParseTextStyle With _
                             {.dbID = CInt(a.ID),
                             .dbParseTextID = CInt(a.ID_PI_ParseTable),
                             .dbInspectionTypeID = CInt(a.ID_PI_RequestType),
                              .dbStyleName = a.StyleName,
                             .dbInspectionType = a.PI_RequestType.Description}).ToList
        Return ListParseTextStyle
    End Function
    Public Function SaveParseTextStyle(entity As BLParseTextStyle, ByRef messageKey As String) As Long
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        Dim lnqParseTextStyleMapping As New PI_PhraseTextStyleMapping
        ' The key fields are copied explicitly again in both branches below, so the entity carries
        ' these values whatever MapToLinqEntity set.
        MapToLinqEntity(entity, lnqParseTextStyleMapping)
        ' A dbID of 0 marks a new record, and any other value is treated as an existing key to
        ' update; messageKey tells the caller which path ran.
        If entity.dbID = 0 Then
            messageKey = "Added"
            lnqParseTextStyleMapping.ID = entity.dbID
            lnqParseTextStyleMapping.ID_PI_ParseTable = entity.dbParseTextID
            lnqParseTextStyleMapping.ID_PI_RequestType = entity.dbInspectionTypeID
            lnqParseTextStyleMapping.StyleName = entity.dbStyleName
            ' The return value is whatever InsertPhraseTextStyle returns, passed straight to the
            ' caller.
            Return daParsetextStyleMapping.InsertPhraseTextStyle(lnqParseTextStyleMapping)
        Else
            messageKey = "Updated"
            lnqParseTextStyleMapping.ID = entity.dbID
            lnqParseTextStyleMapping.ID_PI_ParseTable = entity.dbParseTextID
            lnqParseTextStyleMapping.ID_PI_RequestType = entity.dbInspectionTypeID
            lnqParseTextStyleMapping.StyleName = entity.dbStyleName
            Return daParsetextStyleMapping.UpdatePhraseTextStyle(lnqParseTextStyleMapping)
        End If
    End Function

    Public Function GetParseTableStyleById(ByVal p_ParseStyleId As Long) As BLParseTextStyle
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        Dim ListParseTextStyle As BLParseTextStyle
        ' FirstOrDefault yields Nothing when no row has that id, so callers must check for
        ' Nothing.
        ListParseTextStyle = (From a In daParsetextStyleMapping.GetPhraseTextStylebyId(p_ParseStyleId) Select New BLParseTextStyle With _
                             {.dbID = CInt(a.ID),
                             .dbParseTextID = CInt(a.ID_PI_ParseTable),
                              .dbInspectionTypeID = CInt(a.ID_PI_RequestType),
                              .dbStyleName = a.StyleName,
                             .dbInspectionType = a.PI_RequestType.Description}).FirstOrDefault
        Return ListParseTextStyle

    End Function

    Public Function DeleteParseTableStyle(ByVal p_ParseId As Long) As Long
        Dim daParseTextStyle As New DLParsetextStyleMaping
        ' The data layer's result is returned unchanged.
        Return daParseTextStyle.DeletePhraseTextStyle(p_ParseId)

    End Function
#End Region

#Region " Methods: Private "
    ''' <summary>
    ''' ToList runs the query right away and returns materialized objects, unlike GetReadOnlyData,
    ''' which stays composable.
    ''' </summary>
    Private Function Getdata(p_IqryParseText As IQueryable(Of PI_PhraseTextStyleMapping)) As List(Of BLParseTextStyle)
        Return (From a In p_IqryParseText Select New BLParseTextStyle With _
{.dbID = CInt(a.ID),
.dbParseTextID = CInt(a.ID_PI_ParseTable),
  .dbInspectionTypeID = CInt(a.ID_PI_RequestType),
  .dbStyleName = a.StyleName,
.dbInspectionType = a.PI_RequestType.Description}).ToList
    End Function

    Public Function GetParsestylePagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLParseTextStyle)
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        ' The page number becomes a row offset. For example, pageIndex 2 with pageSize 10 skips 20
        ' rows and returns rows 21–30.
        pageIndex = pageIndex * pageSize
        ' VB string equality treats Nothing as equal to String.Empty, so a Nothing filter also
        ' takes the unfiltered path.
        If filterContition = String.Empty Then
            recordCount = daParsetextStyleMapping.GetPhraseTextStyle.Count
            ' Skip and Take run on the raw entities before Getdata projects them, so only one page
            ' of rows is built.
            Return (Getdata(daParsetextStyleMapping.GetPhraseTextStyle.Skip(pageIndex).Take(pageSize))).ToList
        Else
            ' The filter text is parsed by Dynamic LINQ against BLParseTextStyle, so it must use
            ' its property names, such as "dbInspectionTypeID = 3". The count and the page are two
            ' separate queries over the same filter.
            recordCount = GetReadOnlyData(daParsetextStyleMapping.GetPhraseTextStyle).Where(filterContition).Count
            Return (GetReadOnlyData(daParsetextStyleMapping.GetPhraseTextStyle).Where(filterContition).Skip(pageIndex).Take(pageSize)).ToList
        End If
    End Function

    ''' <summary>
    ''' Returns an unexecuted IQueryable so that later Where, Skip and Take calls compose into a
    ''' single query.
    ''' </summary>
    Private Function GetReadOnlyData(iqTitle As IQueryable(Of PI_PhraseTextStyleMapping)) As IQueryable(Of BLParseTextStyle)
        Return (From a In iqTitle Select New BLParseTextStyle With _
    {.dbID = CInt(a.ID),
    .dbParseTextID = CInt(a.ID_PI_ParseTable),
      .dbInspectionTypeID = CInt(a.ID_PI_RequestType),
    .dbStyleName = a.StyleName,
    .dbInspectionType = a.PI_RequestType.Description})
    End Function

    ''' <summary>
    ''' Returns the data layer's duplicate check for this parse table and inspection type pair
    ''' unchanged.
    ''' </summary>
    Public Function IsExisParseStyle(PraseTableId As Integer, InspectionTypeId As Integer) As Boolean
        Dim daParsetextStyleMapping As New DLParsetextStyleMaping
        Dim res As Boolean
        res = daParsetextStyleMapping.CheckDuplicatePhraseTextStyle(PraseTableId, InspectionTypeId)
        Return res
    End Function


#End Region


End Class
