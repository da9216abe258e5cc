' Carries the link between a project object and a project document across a WCF data contract, as
' four integer properties with no behaviour of their own.
Imports System
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports BralaVex

<DataContract()> _
Public Class BLProjectObjectDocuments
Inherits BaseBusiness


#Region " Private Variables "
''' <summary>
''' Every field starts at Int32.MaxValue, so a property never set reads Int32.MaxValue on an
''' instance made with New; a deserialized instance skips these initializers, and absent members
''' read 0.
''' </summary>
Private _dbProjectObjectDocumentId As Int32 = Int32.MaxValue
Private _dbProjectDocumentId As Int32 = Int32.MaxValue
Private _dbProjectObjectId As Int32 = Int32.MaxValue
Private _EstablishmentId_PI_Establishment As Int32 = Int32.MaxValue
#End Region
#Region " Properties "
<DataMember()> _
    Public Property dbProjectObjectDocumentId() As Int32
   Get
      Return _dbProjectObjectDocumentId
   End Get
   Set(ByVal value As Int32)
      _dbProjectObjectDocumentId = value
   End Set
End Property
<DataMember()> _
    Public Property dbProjectDocumentId() As Int32
   Get
      Return _dbProjectDocumentId
   End Get
   Set(ByVal value As Int32)
      _dbProjectDocumentId = value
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
Public Property EstablishmentId_PI_Establishment() As Int32
   Get
      Return _EstablishmentId_PI_Establishment
   End Get
   Set(ByVal value As Int32)
      _EstablishmentId_PI_Establishment = value
   End Set
End Property
#End Region


End Class
