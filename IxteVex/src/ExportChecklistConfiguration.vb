' Holds one checklist configuration row for export. Every field is a String, set and read with no
' checks.
Imports System.Runtime.Serialization


Public Class ExportChecklistConfiguration
    <DataMember()>
    Public Property Type As String
    <DataMember()>
    Public Property Description As String
    <DataMember()>
    Public Property AlertText As String
    <DataMember()>
    Public Property Scale As String
    <DataMember()>
    Public Property MandatoryResponse As String
    ''' <summary>
    ''' Flag-like fields such as IsCritical, MandatoryResponse and Terminate are text, so whatever
    ''' wording the caller assigns is exported unchanged. No Boolean conversion happens here.
    ''' </summary>
    <DataMember()>
    Public Property IsCritical As String
    <DataMember()>
    Public Property MultipleResponses As String
    <DataMember()>
    Public Property Response As String
    <DataMember()>
    Public Property ResponseType As String
    <DataMember()>
    Public Property Bookmark As String
    <DataMember()>
    Public Property NextLevel As String
    <DataMember()>
    Public Property DefaultDescription As String
    <DataMember()>
    Public Property IsFreeText As String
    <DataMember()>
    Public Property CriticalCombination As String
    <DataMember()>
    Public Property Terminate As String
End Class
