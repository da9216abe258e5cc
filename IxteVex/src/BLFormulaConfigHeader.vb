Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports BralaVex
Imports System.Data.Linq
Imports PI.TranslationLayer
Imports BralaVex.PI_FormulaHeader
Imports System.Runtime.Serialization

''' <summary>
''' Business-layer object for a formula header, marked DataContract so each DataMember property is
''' serialized. The instance methods create a new DLFormulaConfigHeader on every call, so no
''' data-layer state is kept on the object between calls.
''' </summary>
<DataContract()> _
Public Class BLFormulaConfigHeader
    Inherits BaseBusiness
#Region "Entities"
    ''' <summary>
    ''' Starts at Int64.MaxValue rather than 0 until it is assigned. InsertFormulaConfigHeader and
    ''' UpdateFormulaConfigHeader both pass this value to the duplicate check as the header id.
    ''' </summary>
    Private _dbID As Int64 = Int64.MaxValue

    <DataMember()> _
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property

    Private _dbDescription As String

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Private _dbFormulaPreview As String

    <DataMember()> _
    Public Property dbFormulaPreview() As String
        Get
            Return _dbFormulaPreview
        End Get
        Set(ByVal value As String)
            _dbFormulaPreview = value
        End Set
    End Property
    ''' <summary>
    ''' Creator, creation date, modifier and modified date all start at their type's MaxValue. An
    ''' object built by GetAllFormula sets only id and description, so it carries these maxima
    ''' rather than zero.
    ''' </summary>
    Private _dbCreatorUserID As Int32 = Int32.MaxValue

    <DataMember()> _
    Public Property dbCreatorUserID() As Int32
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Int32)
            _dbCreatorUserID = value
        End Set
    End Property

    Private _dbCreationDate As DateTime = DateTime.MaxValue

    <DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property

    ''' <summary>
    ''' Although the property is nullable, the field starts at Int32.MaxValue, not Nothing, and
    ''' keeps it until a value is assigned.
    ''' </summary>
    Private _dbModifierUserID As Nullable(Of Int32) = Int32.MaxValue

    <DataMember()> _
    Public Property dbModifierUserID() As Nullable(Of Int32)
        Get
            Return _dbModifierUserID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifierUserID = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime) = DateTime.MaxValue

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    
    ''' <summary>
    ''' Neither GetData nor GetAllFormula fills this or dbID_BusinessVerticals, so objects returned
    ''' by the read methods keep 0 in both. The duplicate check uses these two values, so callers of
    ''' insert and update must set them.
    ''' </summary>
    Private _dbClientID_DormeVelClientBasic As Integer

    <DataMember()>
    Public Property dbClientID_DormeVelClientBasic() As Integer
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Integer)
            _dbClientID_DormeVelClientBasic = value
        End Set
    End Property
    Private _dbID_BusinessVerticals As Int64

    <DataMember()> _
    Public Property dbID_BusinessVerticals() As Int64
        Get
            Return _dbID_BusinessVerticals
        End Get
        Set(ByVal value As Int64)
            _dbID_BusinessVerticals = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns one page of headers for a client and business vertical, and sets recordCount through
    ''' ByRef to the total number of matching rows before paging. An empty filter counts and pages
    ''' the raw query; any other filter keeps rows whose description or formula preview contains the
    ''' text. Skip receives pageIndex directly as a row offset, so pageIndex 20 with pageSize 10
    ''' returns rows 21 to 30.
    ''' </summary>
    Public Function GetFormulaConfigHeaderPagingData(ClientId As Int32, Id_businessveticals As Int64, pageIndex As Int32, pageSize As Int32, ByRef recordCount As Int32, filterContition As String) As List(Of BLFormulaConfigHeader)
        If filterContition = String.Empty Then
            ' GetAllFormula is called separately for the count and for the page, so the two are
            ' read by separate queries.
            recordCount = DLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessveticals).Count
            Return GetData(DLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessveticals).Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' The filter runs on the objects projected by GetData, so it tests dbDescription and
            ' dbFormulaPreview, and recordCount is the filtered total rather than the client's
            ' full total.
            recordCount = GetData(DLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessveticals)).Where(Function(a) a.dbDescription.Contains(filterContition) OrElse a.dbFormulaPreview.Contains(filterContition)).Count()
            Return GetData(DLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessveticals)).Where(Function(a) a.dbDescription.Contains(filterContition) OrElse a.dbFormulaPreview.Contains(filterContition)).Skip(pageIndex).Take(pageSize).ToList()
        End If
    End Function

    ''' <summary>
    ''' Projects only ID and Description from each row; every other property keeps its field
    ''' default, such as MaxValue in the audit fields.
    ''' </summary>
    Public Shared Function GetAllFormula(ClientId As Int32, Id_businessverticals As Int64) As List(Of BLFormulaConfigHeader)
        Return DLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessverticals).Select(Function(a) New BLFormulaConfigHeader() With {.dbID = a.ID, .dbDescription = a.Description}).ToList()
    End Function

    ''' <summary>
    ''' Keeps the result as an IQueryable, so callers can chain Where, Skip and Take before ToList
    ''' runs the query. Client id and business vertical are not mapped.
    ''' </summary>
    Private Function GetData(ByVal iqFormulaConfigHeader As IQueryable(Of PI_FormulaHeader)) As IQueryable(Of BLFormulaConfigHeader)
        Return From a In iqFormulaConfigHeader
                     Select New BLFormulaConfigHeader With {.dbID = a.ID, _
                                                            .dbDescription = a.Description, _
                                                            .dbFormulaPreview = a.FormulaPreview, _
                                                            .dbCreatorUserID = a.CreatorUserID, _
                                                            .dbCreationDate = a.CreationDate, _
                                                            .dbModifierUserID = a.ModifierUserID, _
                                                            .dbModifiedDate = a.ModifiedDate _
                                  }
    End Function

    ''' <summary>
    ''' When the duplicate check returns 0, this inserts the header, returns the id from the data
    ''' layer and sets messageKey to "Added". Otherwise nothing is inserted, the result stays 0 and
    ''' messageKey is "Duplication", so callers should read messageKey and not only the number.
    ''' </summary>
    Public Function InsertFormulaConfigHeader(ByVal pformulaConfigHeader As BLFormulaConfigHeader, ByRef messageKey As String) As Int64
        Dim dbFormulaConfigHeader As New PI_FormulaHeader()
        Dim dbLayerFormulaConfigHeader As New DLFormulaConfigHeader
        Dim result As Int64 = 0
        If (CheckDuplicationForFormulaConfigHeader(pformulaConfigHeader.dbClientID_DormeVelClientBasic, pformulaConfigHeader.dbID_BusinessVerticals, pformulaConfigHeader.dbDescription, pformulaConfigHeader.dbID) = 0) Then
            ' MapToLinqEntity receives the new PI_FormulaHeader before the data layer gets it.
            MapToLinqEntity(pformulaConfigHeader, dbFormulaConfigHeader)
            result = dbLayerFormulaConfigHeader.InsertFormulaConfigHeader(dbFormulaConfigHeader)
            messageKey = "Added"
        Else
            messageKey = "Duplication"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Follows the same check-then-write flow as InsertFormulaConfigHeader. The object's own dbID
    ''' is passed to the duplicate check together with client, vertical and description.
    ''' </summary>
    Public Function UpdateFormulaConfigHeader(ByVal entity As BLFormulaConfigHeader, ByRef messageKey As String) As Int64
        Dim dbFormulaConfigHeader As New PI_FormulaHeader()
        Dim dbLayerFormulaConfigHeader As New DLFormulaConfigHeader
        Dim result As Int64 = 0
        If (CheckDuplicationForFormulaConfigHeader(entity.dbClientID_DormeVelClientBasic, entity.dbID_BusinessVerticals, entity.dbDescription, entity.dbID) = 0) Then
            MapToLinqEntity(entity, dbFormulaConfigHeader)
            messageKey = "Updated"
            result = dbLayerFormulaConfigHeader.UpdateFormulaConfigHeader(dbFormulaConfigHeader)
        Else
            messageKey = "Duplication"
        End If

        Return result
    End Function

    ''' <summary>
    ''' Deletes the header's detail rows through DLFormulaConfigDetails inside a BrareVio context,
    ''' and that context is disposed before the header itself is deleted. The number returned comes
    ''' only from the header delete.
    ''' </summary>
    Public Function DeleteFormulaConfigHeader(ByVal formulaHeaderId As Int64) As Int64
        Dim dbLayerFormulaConfigHeader As New DLFormulaConfigHeader
        Dim dbLayerFormulaConfigDetails As New DLFormulaConfigDetails
        Using dbDataContext = New BrareVio()
            ' Detail rows are removed first, so the header delete runs after the rows that depend
            ' on it are gone.
            dbLayerFormulaConfigDetails.DeleteFormulaConfigDetails(0, dbDataContext, formulaHeaderId)
        End Using
        Return dbLayerFormulaConfigHeader.DeleteFormulaConfigHeader(formulaHeaderId)
    End Function

    ''' <summary>
    ''' A return of 0 is what the insert and update methods treat as no duplicate; any other value
    ''' blocks the write.
    ''' </summary>
    Private Function CheckDuplicationForFormulaConfigHeader(ByVal ClientId As Int32, ByVal BusinessverticalsId As Int64, ByVal description As String, ByVal FormulaHeaderId As Int32) As Int32
        Dim dbLayerFormulaConfigHeader As New DLFormulaConfigHeader
        Return dbLayerFormulaConfigHeader.CheckDuplicationFormulaConfigHeader(ClientId, BusinessverticalsId, description, FormulaHeaderId)
    End Function

    ''' <summary>
    ''' Returns a list rather than a single object, so the caller gets an empty list when the query
    ''' yields no rows for the id.
    ''' </summary>
    Public Function GetFormulaConfigHeader(ByVal FormulaHeaderId As Int64) As List(Of BLFormulaConfigHeader)
        Dim dbLayerFormulaConfigHeader As New DLFormulaConfigHeader
        Dim iqformulaConfigHeader As IQueryable(Of PI_FormulaHeader) = dbLayerFormulaConfigHeader.GetFormulaHeader(FormulaHeaderId)
        Return GetData(iqformulaConfigHeader).ToList()
    End Function

End Class
