Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' One attribute (field) of an attribute family: how the app shows and checks it, and, where an
    ''' instance is read, its Value as text (GetAttributeDetails, the members of AttributeFamily and AttributeList).
    ''' </summary>
    <DataContract()>
    Public Class Attribute
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ID_AttributesFamily As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property ColumnName As String
        <DataMember()> Public Property DisplayLabel As String
        <DataMember()> Public Property ColumnType As Integer
        <DataMember()> Public Property DataType As String
        <DataMember()> Public Property ControlType As String
        <DataMember()> Public Property LookupCode As Integer?
        <DataMember()> Public Property IsMandatory As Boolean
        <DataMember()> Public Property IsVisible As Boolean
        <DataMember()> Public Property IsReadOnly As Boolean
        <DataMember()> Public Property SortOrder As Integer
        <DataMember()> Public Property DefaultValue As String
        <DataMember()> Public Property Value As String
    End Class

    ''' <summary>An attribute family (the form of an entity, object, project, task ... type) with its attributes (GetAttributeFamily).</summary>
    <DataContract()>
    Public Class AttributeFamily
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property AttFamily As Integer
        <DataMember()> Public Property ObjectGroupId As Integer?
        <DataMember()> Public Property Attributes As List(Of Attribute)
    End Class

    ''' <summary>
    ''' The attributes of a family as a form lists them (GetAttributeList, GetTaskAttributeList,
    ''' GetMassUpdateAttributeList): the fixed columns and the client-defined ones apart.
    ''' </summary>
    <DataContract()>
    Public Class AttributeList
        <DataMember()> Public Property AttributesFamilyId As Long
        <DataMember()> Public Property StaticAttributes As List(Of Attribute)
        <DataMember()> Public Property DynamicAttributes As List(Of Attribute)
    End Class

    ''' <summary>A client-defined attribute of an object type (GetDynamicAttributesByObjectTypeId).</summary>
    <DataContract()>
    Public Class DynamicAttributeConfig
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ObjectTypeId As Integer
        <DataMember()> Public Property ColumnName As String
        <DataMember()> Public Property DisplayLabel As String
        <DataMember()> Public Property DataType As String
        <DataMember()> Public Property ControlType As String
        <DataMember()> Public Property LookupCode As Integer?
        <DataMember()> Public Property IsMandatory As Boolean
        <DataMember()> Public Property SortOrder As Integer
        <DataMember()> Public Property DefaultValue As String
    End Class

End Namespace
