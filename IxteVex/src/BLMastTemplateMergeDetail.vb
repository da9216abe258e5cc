Imports System.Runtime.Serialization

''' <summary>
''' The four Integer properties start at Integer.MaxValue, not zero, until a caller or
''' GetTemplateMergeDetails assigns them.
''' </summary>
<DataContract()>
Public Class BLMastTemplateMergeDetail
    Inherits BaseBusiness
    <DataMember()>
    Public Property dbMergeDetailId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbMergeId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbRelatorioSubTemplateId() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbMergeOrder() As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbTemplate_Desc() As String

    ''' <summary>
    ''' Turns each data-layer row for MergeId into a business object, in the order the data layer
    ''' returns them, since no sort is applied here.
    ''' </summary>
    Public Shared Function GetTemplateMergeDetails(ByVal MergeId As Integer) As List(Of BLMastTemplateMergeDetail)
        Dim lst = Data.DLMastTemplateMergeDetails.GetTemplateMergeDetails(MergeId)
        ' The description comes from each row's related sub-template record.
        Dim obj = From a In lst Select New BLMastTemplateMergeDetail With {.dbMergeId = a.MergeId,
                                                                            .dbMergeDetailId = a.MergeDetailId,
                                                                            .dbRelatorioSubTemplateId = a.RelatorioSubTemplateId,
                                                                            .dbMergeOrder = a.MergeOrder,
                                                                            .dbTemplate_Desc = a.DormeVelRelatorioSubTemplate.RelatorioSubTemplate}

        ' ToList runs the projection once, so an empty data-layer result gives an empty list.
        Return obj.ToList()
    End Function
    ''' <summary>
    ''' The merge header is written first because its returned id is stamped on every detail row.
    ''' The incoming dbMergeId and dbMergeDetailId are never read. An empty list still writes the
    ''' header and returns its id.
    ''' </summary>
    Public Shared Function InsertTemplateMergeDetails(ByVal lstTemplateDet As List(Of BLMastTemplateMergeDetail), ByVal hTemplateDesc As String, ByVal CreatedBy As Integer, ByVal aMergId As Integer) As Integer
        Dim MergeId As Integer = 0
        ' aMergId is passed through unchanged, and the returned header id becomes the MergeId for
        ' the detail rows.
        MergeId = Data.DLMastTemplateMergeDetails.InsertTemplateMerge(hTemplateDesc, CreatedBy, aMergId)
        ' Each item keeps only its order and sub-template id, so dbTemplate_Desc is not stored.
        Dim objMergeDetail = (From aDetals In lstTemplateDet Select New Data.DormeVelMastTemplateMergeDetail With {
                                    .MergeId = MergeId,
                                    .MergeOrder = aDetals.dbMergeOrder,
                                    .RelatorioSubTemplateId = aDetals.dbRelatorioSubTemplateId
                                    }).ToList()
        ' All detail rows go to the data layer in a single call, after the header exists.
        Data.DLMastTemplateMergeDetails.InsertTemplateMergeDetails(objMergeDetail)

        Return MergeId
    End Function
    ''' <summary>
    ''' Hands back the data layer's Long result unchanged.
    ''' </summary>
    Public Shared Function DeleteTemplateMerge(ByVal MergeId As Integer) As Long
        Return Data.DLMastTemplateMergeDetails.DeleteTemplateMerge(MergeId)
    End Function
End Class
