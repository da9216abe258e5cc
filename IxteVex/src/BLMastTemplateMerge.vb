' Wraps template merge records from the data layer in serializable business objects, and forwards
' a duplicate check on a merge description to that same layer without adding logic of its own.
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLMastTemplateMerge
    Inherits BaseBusiness
    <DataMember()>
    Public Property dbMergeId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbTemplate_Desc() As String
    <DataMember()>
    Public Property dbCreatorUserId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbCreationDate() As DateTime = DateTime.MaxValue
    <DataMember()>
    Public Property dbModifierUserId() As Nullable(Of Integer) = Integer.MaxValue
    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime) = DateTime.MaxValue
    Public Shared Function GetTemplateMerge(ByVal MergId As Integer) As List(Of BLMastTemplateMerge)
        Dim lst = Data.DLMastTemplateMerge.GetTemplateMerge(MergId)
        ' ToList below runs this deferred query once, giving one object per data row in row order,
        ' or an empty list when no rows come back.
        Dim obj = From a In lst Select New BLMastTemplateMerge With {.dbMergeId = a.MergeId,
                                                                        .dbTemplate_Desc = a.Template_Desc,
                                                                        .dbCreationDate = a.CreationDate,
                                                                        .dbCreatorUserId = a.CreatorUserId,
                                                                        .dbModifiedDate = a.ModifiedDate,
                                                                        .dbModifierUserId = a.ModifierUserId}
        Return obj.ToList()
    End Function
    Public Shared Function chkDuplicateTemplateMerge(ByVal MergDesc As String, ByVal MergId As Integer) As Boolean
        Return Data.DLMastTemplateMerge.chkDuplicateTemplateMerge(MergDesc, MergId)
    End Function

End Class
