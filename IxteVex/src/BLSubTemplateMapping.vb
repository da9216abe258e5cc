' Holds one sub-template mapping item (control name and type, view name, field name and free text)
' and saves or loads lists of them through DLSubTemplateMapping. An item whose dbSubTemplateItemId
' is 0 or Integer.MaxValue counts as new. Any other id counts as stored, and that single test
' decides whether the item is inserted or updated. UpdateAllSubTemplateMapping runs both halves
' and inserts the new items before it updates the stored ones. Reads map data-layer rows into
' BLProjectRelatorio and BLServiceTypes objects rather than into this class.
#Region "using"
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq
#End Region

<DataContract()> _
Public Class BLSubTemplateMapping
   
#Region "Private Fields"
    ''' <summary>
    ''' Because the id starts at Integer.MaxValue, an item built by a caller without an id falls on
    ''' the insert side of the new/stored test.
    ''' </summary>
    Private _dbSubTemplateItemId As Integer = Integer.MaxValue
    Private _dbSubTemplateId As Integer = Integer.MaxValue
    Private _dbControlName As String
    Private _dbControlType As String
    Private _dbViewName As String
    Private _dbFieldName As String
    Private _dbFreeText As String
#End Region

#Region "Properties"
    <DataMember()> _
    Public Property dbSubTemplateItemId() As Integer
        Get
            Return _dbSubTemplateItemId
        End Get
        Set(ByVal value As Integer)
            _dbSubTemplateItemId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSubTemplateId() As Integer
        Get
            Return _dbSubTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbSubTemplateId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbControlName() As String
        Get
            Return _dbControlName
        End Get
        Set(ByVal value As String)
            _dbControlName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbControlType() As String
        Get
            Return _dbControlType
        End Get
        Set(ByVal value As String)
            _dbControlType = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbViewName() As String
        Get
            Return _dbViewName
        End Get
        Set(ByVal value As String)
            _dbViewName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbFieldName() As String
        Get
            Return _dbFieldName
        End Get
        Set(ByVal value As String)
            _dbFieldName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbFreeText() As String
        Get
            Return _dbFreeText
        End Get
        Set(ByVal value As String)
            _dbFreeText = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Saves Collection to the database.
    ''' </summary>
    ''' <param name="entityTemplateMappingItem">The BLSubTemplateMapping collection to save.</param>
    Public Shared Function InsertAllSubTemplateMapping(ByVal entityTemplateMappingItem As List(Of BLSubTemplateMapping)) As Long
        Dim objDLCH_tblTemplateMapingItem As New List(Of DormeVelSubTemplateMapingItem)

        ' For an Integer, Nothing compares as 0, so the filter keeps ids of 0 or Integer.MaxValue
        ' and drops every other item. For example, ids {MaxValue, 5, 0} send two rows. Each kept
        ' item's id is copied unchanged, and dbSubTemplateId becomes RelatorioSubTemplateId.
        Return DLSubTemplateMapping.InsertAllSubTemplateMapping((From i In entityTemplateMappingItem Where (i.dbSubTemplateItemId = Nothing Or i.dbSubTemplateItemId = 0 Or i.dbSubTemplateItemId = Integer.MaxValue)).Select(Function(a) New DormeVelSubTemplateMapingItem With {.ControlName = a.dbControlName, .ControlType = a.dbControlType, .FieldName = a.dbFieldName, .FreeText = a.dbFreeText, .RelatorioSubTemplateId = a.dbSubTemplateId, .SubTemplateItemId = a.dbSubTemplateItemId, .ViewName = a.dbViewName}).ToList())
    End Function

    ''' <summary>
    ''' Saves Collection to the database.
    ''' </summary>
    ''' <param name="entitySubTemplateMappingItem">The BLSubTemplateMapping collection to save.</param>
    Public Shared Function UpdateAllSubTemplateMapping(ByVal entitySubTemplateMappingItem As List(Of BLSubTemplateMapping)) As String
        Dim objDLCH_tblSubTemplateMapingItem As New List(Of DormeVelSubTemplateMapingItem)
        Dim objSubTemplataMappingList As List(Of BLSubTemplateMapping) = New List(Of BLSubTemplateMapping)
        ' This picks the new items with the same 0-or-MaxValue test that
        ' InsertAllSubTemplateMapping applies again to the list.
        objSubTemplataMappingList = (From i In entitySubTemplateMappingItem
                                     Where (i.dbSubTemplateItemId = Nothing Or i.dbSubTemplateItemId = 0 Or i.dbSubTemplateItemId = Integer.MaxValue)
                                     Select i).ToList()
        ' The insert only runs when there is something to add, and its Long result is not passed
        ' back to the caller.
        If objSubTemplataMappingList.Count > 0 Then
            InsertAllSubTemplateMapping(objSubTemplataMappingList)
        End If

        ' These are the items the insert skipped. For example, ids {MaxValue, 7} insert the first
        ' item and update only id 7. And evaluates all three tests, but the outcome matches the
        ' insert filter's complement. The caller gets only the update's String.
        Return DLSubTemplateMapping.UpdateAllSubTemplateMapping((From i In entitySubTemplateMappingItem Where (i.dbSubTemplateItemId <> Nothing And i.dbSubTemplateItemId <> 0 And i.dbSubTemplateItemId <> Integer.MaxValue)).Select(Function(a) New DormeVelSubTemplateMapingItem With {.ControlName = a.dbControlName, .ControlType = a.dbControlType, .FieldName = a.dbFieldName, .FreeText = a.dbFreeText, .RelatorioSubTemplateId = a.dbSubTemplateId, .SubTemplateItemId = a.dbSubTemplateItemId, .ViewName = a.dbViewName}).ToList())
    End Function

    ''' <summary>
    ''' Each mapping row is returned as a BLProjectRelatorio, with SubTemplateItemId in
    ''' dbTemplateItemId and RelatorioSubTemplateId in dbTemplateId, so callers use the same type
    ''' they use for template items.
    ''' </summary>
    Public Shared Function GetSubTemplateMappingItem(ByVal pSubTemplateId As Integer) As List(Of BLProjectRelatorio)
        Return (From a In DLSubTemplateMapping.GetSubTemplateMappingItem(pSubTemplateId) Select New BLProjectRelatorio With {.dbTemplateItemId = a.SubTemplateItemId, .dbTemplateId = a.RelatorioSubTemplateId, .dbControlName = a.ControlName, .dbControlType = a.ControlType, .dbViewName = a.ViewName, .dbFieldName = a.FieldName, .dbFreeText = a.FreeText}).ToList()
    End Function

    Public Shared Function GetSubTemplateServices(ByVal pSubTemplateId As Integer) As List(Of BLServiceTypes)
        ' Only the service type name and id are copied for each service row linked to the
        ' sub-template.
        Return (From a In DLSubTemplateMapping.GetSubTemplateServices(pSubTemplateId) Select New BLServiceTypes With {.dbServiceType = a.ServiceType, .dbServiceTypeId = a.ServiceTypeId}).ToList()
    End Function

   
#End Region

End Class
