' Carries project-object attribute rows across a WCF data contract and builds lists of them from
' the data layer. Two shared factory methods each call DLProjectObjectAttributes, turn every
' returned row into a new instance through an object initializer, and materialise the result with
' ToList. GetGOAttributesAndValues fills only the attribute id and description, while
' GetAttributeValues fills every field except the description, so which properties hold data
' depends on which factory built the instance.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports BralaVex

''' <summary>
''' Only the DataMember-marked properties are serialized. DataContractSerializer creates instances
''' without running field initializers, so a member missing from an incoming message reads 0 or
''' Nothing rather than the defaults declared below.
''' </summary>
<DataContract()> _
Public Class BLProjectObjectAttributes
Inherits BaseBusiness


#Region " Private Variables "
''' <summary>
''' The three non-nullable ids start at Int32.MaxValue, so an instance from
''' GetGOAttributesAndValues, which never sets them, reports Int32.MaxValue for all three.
''' </summary>
Private _dbProjectObjectAttributeId As Int32 = Int32.MaxValue
Private _dbProjectId As Int32 = Int32.MaxValue
Private _dbProjectObjectId As Int32 = Int32.MaxValue
Private _dbProject_Go_ObjectType As String
Private _dbProjectAttributeId As Int32? = 0
Private _dbGoAttributeId As Int32? = 0
Private _dbObjectAttributeId As Int32? = 0
Private _dbAttributeValue As String
Private _dbDescription As String
#End Region
#Region " Properties "
<DataMember()> _
    Public Property dbProjectObjectAttributeId() As Int32
   Get
      Return _dbProjectObjectAttributeId
   End Get
   Set(ByVal value As Int32)
      _dbProjectObjectAttributeId = value
   End Set
End Property
<DataMember()> _
Public Property dbProjectId() As Int32
   Get
      Return _dbProjectId
   End Get
   Set(ByVal value As Int32)
      _dbProjectId = value
   End Set
End Property
<DataMember()> _
Public Property dbProjectObjectId() As Int32
   Get
      Return _dbProjectObjectId
   End Get
   Set(ByVal value As Int32)
      _dbProjectObjectId = value
   End Set
End Property
<DataMember()> _
Public Property dbProject_Go_ObjectType() As String
   Get
      Return _dbProject_Go_ObjectType
   End Get
   Set(ByVal value As String)
      _dbProject_Go_ObjectType = value
   End Set
End Property
''' <summary>
''' These three properties and their backing fields are Int32?. A null value is kept as
''' Nothing, and an unassigned one reads 0 rather than Int32.MaxValue.
''' </summary>
<DataMember()> _
Public Property dbProjectAttributeId() As Int32?
   Get
      Return _dbProjectAttributeId
   End Get
   Set(ByVal value As Int32?)
      _dbProjectAttributeId = value
   End Set
End Property
<DataMember()> _
Public Property dbGoAttributeId() As Int32?
   Get
      Return _dbGoAttributeId
   End Get
   Set(ByVal value As Int32?)
      _dbGoAttributeId = value
   End Set
End Property
<DataMember()> _
Public Property dbObjectAttributeId() As Int32?
   Get
      Return _dbObjectAttributeId
   End Get
   Set(ByVal value As Int32?)
      _dbObjectAttributeId = value
   End Set
End Property
<DataMember()> _
Public Property dbAttributeValue() As String
   Get
      Return _dbAttributeValue
   End Get
   Set(ByVal value As String)
      _dbAttributeValue = value
   End Set
End Property
<DataMember()> _
Public Property dbDescription() As String
   Get
      Return _dbDescription
   End Get
   Set(ByVal value As String)
      _dbDescription = value
   End Set
End Property
#End Region

''' <summary>
''' Cast(Of DormeVelMastGoAttribute) throws InvalidCastException if any returned element is of
''' another type. Each result carries only dbGoAttributeId and dbDescription; for example
''' dbProjectId stays Int32.MaxValue and dbObjectAttributeId stays 0.
''' </summary>
Public Shared Function GetGOAttributesAndValues() As List(Of BLProjectObjectAttributes)
   Return DLProjectObjectAttributes.GetGOAttributesandValues().Cast(Of DormeVelMastGoAttribute)() _
   .Select(Function(a) New BLProjectObjectAttributes() With _
            {
               .dbGoAttributeId = a.GoAttributeId _
               , .dbDescription = a.Description _
            }).ToList()
End Function

''' <summary>
''' Copies eight fields from each row returned for ProjectObjectId and leaves dbDescription as
''' Nothing; an empty sequence from the data layer yields an empty list.
''' </summary>
Public Shared Function GetAttributeValues(ByVal ProjectObjectId As Integer) As List(Of BLProjectObjectAttributes)
   Return DLProjectObjectAttributes.GetAttributeValues(ProjectObjectId) _
   .Select(Function(a) New BLProjectObjectAttributes() With _
            {
               .dbAttributeValue = a.AttributeValue _
            , .dbGoAttributeId = a.GoAttributeId _
               , .dbObjectAttributeId = a.ObjectAttributeId _
               , .dbProject_Go_ObjectType = a.Project_Go_ObjectType _
               , .dbProjectAttributeId = a.ProjectAttributeId _
               , .dbProjectId = a.ProjectId _
               , .dbProjectObjectAttributeId = a.ProjectObjectAttributeId _
               , .dbProjectObjectId = a.ProjectObjectId _
            }).ToList()
End Function


End Class
