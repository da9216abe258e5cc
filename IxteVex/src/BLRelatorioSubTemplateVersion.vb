' Holds one sub-template version row (path, version id, modifier and modification date) as a
' serializable business object, and sends every read and write through the shared methods of
' DLRelatorioSubTemplateVersion. Reads turn the data-layer rows into new instances of this class.
' Writes pass the instance and a new DormeVelRelatorioSubTemplateVersion to MapToLinqEntity, then
' hand that row down. Each method is one pass and keeps no state between calls, so they can be
' called in any order.
#Region "using"
Imports System.Data.Linq
Imports BralaVex
Imports System.Data.Objects
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.Serialization
#End Region

''' <summary>
''' DataContractSerializer only writes members marked DataMember, and all six properties carry it,
''' so a full version row crosses the service boundary.
''' </summary>
<DataContract()> _
Public Class BLRelatorioSubTemplateVersion
    Inherits BaseBusiness

#Region "Private Fields"
    ''' <summary>
    ''' The Integer and Date fields start at their MaxValue and the strings at Nothing, so an
    ''' instance that was never filled reads MaxValue, not 0 or the minimum date.
    ''' </summary>
    Private _dbRelatorioSubTemplateVersionId As Integer = Integer.MaxValue
    Private _dbRelatorioSubTemplateId As Integer = Integer.MaxValue
    Private _dbDocumentSubTemplatePath As String
    Private _dbVersionId As String
    Private _dbModifierUserId As Integer = Integer.MaxValue
    Private _dbModifiedDate As Date = Date.MaxValue
#End Region

#Region "Properties"
    <DataMember()> _
    Public Property dbRelatorioSubTemplateVersionId() As Integer
        Get
            Return _dbRelatorioSubTemplateVersionId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioSubTemplateVersionId = value
        End Set
    End Property
    <DataMember()> _
     Public Property dbRelatorioSubTemplateId() As Integer
        Get
            Return _dbRelatorioSubTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioSubTemplateId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDocumentSubTemplatePath() As String
        Get
            Return _dbDocumentSubTemplatePath
        End Get
        Set(ByVal value As String)
            _dbDocumentSubTemplatePath = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbVersionId() As String
        Get
            Return _dbVersionId
        End Get
        Set(ByVal value As String)
            _dbVersionId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId() As Integer
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer)
            _dbModifierUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As Date
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date)
            _dbModifiedDate = value
        End Set
    End Property
#End Region

#Region "Methods"

    Public Shared Function GetAllRelatorioSubTemplateVersions(ByVal RelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
        ' Builds one new instance per data-layer row and copies all six fields. ToList runs the
        ' query here, so callers get a fixed list, which is empty when the sub-template has no
        ' versions.
        Return (From a In DLRelatorioSubTemplateVersion.GetAllRelatorioSubTemplateVersions(RelatorioSubTemplateId) Select New BLRelatorioSubTemplateVersion With {.dbRelatorioSubTemplateId = a.RelatorioSubTemplateId, .dbRelatorioSubTemplateVersionId = a.RelatorioSubTemplateVersionId, .dbDocumentSubTemplatePath = a.DocumentSubTemplatePath, .dbVersionId = a.VersionId, .dbModifierUserId = a.ModifierUserId, .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    Public Shared Function InsertRelatorioSubTemplateVersion(ByVal entity As BLRelatorioSubTemplateVersion) As Long
        ' A fresh row is built on every call, so a previous call's data cannot carry over into it.
        Dim objDLCH_tblRelatorioSubTemplateVersion As New DormeVelRelatorioSubTemplateVersion
        MapToLinqEntity(entity, objDLCH_tblRelatorioSubTemplateVersion)
        Return DLRelatorioSubTemplateVersion.InsertRelatorioSubTemplateVersion(objDLCH_tblRelatorioSubTemplateVersion)
    End Function

    ''' <summary>
    ''' The target version id travels as a separate argument next to the mapped row. The row's own
    ''' id comes from entity and can differ from pTemplateVersionId.
    ''' </summary>
    Public Shared Function UpdateRelatorioSubTemplateVersion(ByVal entity As BLRelatorioSubTemplateVersion, ByVal pTemplateVersionId As Integer) As Long
        Dim objDLCH_tblRelatorioSubTemplateVersion As New DormeVelRelatorioSubTemplateVersion
        MapToLinqEntity(entity, objDLCH_tblRelatorioSubTemplateVersion)
        Return DLRelatorioSubTemplateVersion.UpdateRelatorioSubTemplateVersion(objDLCH_tblRelatorioSubTemplateVersion, pTemplateVersionId)
    End Function

    Public Shared Function GetVersionId(ByVal pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
        ' Only dbVersionId and dbRelatorioSubTemplateVersionId are filled. In the returned objects
        ' the other integers and the date stay at MaxValue and the path stays Nothing.
        Return (From a In DLRelatorioSubTemplateVersion.GetVersionId(pRelatorioSubTemplateId) Select New BLRelatorioSubTemplateVersion With {.dbVersionId = a.VersionId, .dbRelatorioSubTemplateVersionId = a.RelatorioSubTemplateVersionId}).ToList()
    End Function

    Public Shared Function GetSubTemplateMaximim() As Integer
        Return DLRelatorioSubTemplateVersion.GetSubTemplateMaximim()
    End Function

    Public Shared Function GetSubTemplateVersionId(ByVal SubTemplateId As Integer) As Integer
        Return DLRelatorioSubTemplateVersion.GetSubTemplateVersionId(SubTemplateId)
    End Function

    Public Shared Function GetDocumentSubVersion(ByVal pRelatorioSubTemplateVersionId As Integer) As String
        ' FirstOrDefault gives Nothing when no row matches. When several rows match, only the
        ' first row's path is returned.
        Return (From a In DLRelatorioSubTemplateVersion.GetDocumentSubVersion(pRelatorioSubTemplateVersionId) Select a.DocumentSubTemplatePath).FirstOrDefault()
    End Function


#End Region

End Class
