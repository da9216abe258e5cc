' Carries the mapping between a report template's controls and the view fields or free text that
' fill them. Reads go from DLTemplateMapping rows into BLProjectRelatorio objects. Writes copy
' each BLTemplateMapping into a DormeVelTemplateMapingItem and pass the whole list to
' DLTemplateMapping in one insert call. Updating is a delete of the template's existing mappings
' followed by that same bulk insert, so UpdateAllRelatorioMapping depends on
' InsertAllRelatorioMapping.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract> _
Public Class BLTemplateMapping
    Inherits BaseBusiness
    ''' <summary>
    ''' Like the other integer ids here, this starts at Integer.MaxValue and keeps that value until
    ''' assigned.
    ''' </summary>
    Private _dbTemplateItemId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbTemplateItemId() As Integer
        Get
            Return _dbTemplateItemId
        End Get
        Set
            _dbTemplateItemId = Value
        End Set
    End Property
    Private _dbTemplateId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbTemplateId() As Integer
        Get
            Return _dbTemplateId
        End Get
        Set
            _dbTemplateId = Value
        End Set
    End Property
    Private _dbRelatorioTemplateId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbRelatorioTemplateId() As Integer
        Get
            Return _dbRelatorioTemplateId
        End Get
        Set
            _dbRelatorioTemplateId = Value
        End Set
    End Property
    Private _dbControlName As String
    <DataMember> _
    Public Property dbControlName() As String
        Get
            Return _dbControlName
        End Get
        Set
            _dbControlName = Value
        End Set
    End Property
    Private _dbControlType As String
    <DataMember> _
    Public Property dbControlType() As String
        Get
            Return _dbControlType
        End Get
        Set
            _dbControlType = Value
        End Set
    End Property
    Private _dbViewName As String
    <DataMember> _
    Public Property dbViewName() As String
        Get
            Return _dbViewName
        End Get
        Set
            _dbViewName = Value
        End Set
    End Property
    Private _dbFieldName As String
    <DataMember> _
    Public Property dbFieldName() As String
        Get
            Return _dbFieldName
        End Get
        Set
            _dbFieldName = Value
        End Set
    End Property
    Private _dbFreeText As String
    <DataMember> _
    Public Property dbFreeText() As String
        Get
            Return _dbFreeText
        End Get
        Set
            _dbFreeText = Value
        End Set
    End Property


    ''' <summary>
    ''' Rows are projected into BLProjectRelatorio objects. The row's RelatorioTemplateId lands in
    ''' dbTemplateId, and TemplateItemId is not copied. An empty result yields an empty list.
    ''' </summary>
    Public Shared Function GetTemplateMappingItem(ByVal pTemplateId As Integer) As List(Of BLProjectRelatorio)

        Dim result = (From a In DLTemplateMapping.GetTemplateMappingItem(pTemplateId)
                      Select New BLProjectRelatorio With
                          {
                           .dbTemplateId = a.RelatorioTemplateId,
                           .dbControlName = a.ControlName,
                           .dbControlType = a.ControlType,
                           .dbViewName = a.ViewName,
                           .dbFieldName = a.FieldName,
                           .dbFreeText = a.FreeText
                          }).ToList()

        Return result

    End Function

    Public Shared Function InsertAllRelatorioMapping(ByVal entityTemplateMappingItem As List(Of BLTemplateMapping)) As Long
        Dim RelatorioLst As New List(Of DormeVelTemplateMapingItem)()
        ' Field-for-field copy into the data-layer entity. Any id never set on the source keeps
        ' Integer.MaxValue and is passed on unchanged.
        RelatorioLst = (From a In entityTemplateMappingItem
                                       Select New DormeVelTemplateMapingItem With
                                   {
                               .ControlName = a.dbControlName,
                               .ControlType = a.dbControlType,
                               .FieldName = a.dbFieldName,
                               .FreeText = a.dbFreeText,
                               .RelatorioTemplateId = a.dbRelatorioTemplateId,
                               .TemplateItemId = a.dbTemplateItemId,
                               .ViewName = a.dbViewName
                               }).ToList()
        ' The Long returned is whatever the data layer's bulk insert returns.
        Return DLTemplateMapping.InsertAllRelatorioMapping(RelatorioLst)
    End Function

    Public Shared Function UpdateAllRelatorioMapping(ByVal entityTemplateMappingItem As List(Of BLTemplateMapping)) As String
        Dim RelatorioLst As New List(Of DormeVelTemplateMapingItem)()
        ' An empty list skips both the delete and the insert, leaving stored mappings untouched.
        If entityTemplateMappingItem.Count > 0 Then
            ' Only the first item's dbRelatorioTemplateId chooses which mappings are deleted. For
            ' example, three items for template 7 delete template 7's rows, then insert all three.
            ' A list mixing templates deletes only the first item's template before inserting
            ' every item.
            DLTemplateMapping.DeleteRelatorioMapping(entityTemplateMappingItem(0).dbRelatorioTemplateId)
            ' Must run after the delete so the inserted rows replace, rather than add to, the old
            ' ones. Its returned Long is discarded.
            InsertAllRelatorioMapping(entityTemplateMappingItem)
        End If
        ' The method returns Nothing on every path, so callers learn nothing about success from
        ' it.
        Return Nothing
    End Function
End Class
