' Carries one customer's details as a serializable data contract: entity identity fields, the
' establishment's address and contact data, a separate contact person, and numeric keys linking to
' related records. The class holds only auto-implemented properties with no logic, so any
' validation or lookup happens in the code that fills or reads it.
#Region "Imports"

Imports BralaVex
Imports BralaVex.Classes
Imports TELTATRA.DManager.WebServiceLib

Imports System.Data.SqlClient
Imports System.ServiceModel

Imports System.Runtime.Serialization

#End Region

''' <summary>
''' Only properties marked DataMember are serialized. Because no Name or Namespace is given, the
''' contract uses the class and property names, so renaming a property changes what callers must
''' send or receive.
''' </summary>
<DataContract()>
Public Class BLCustomerInfo

    <DataMember()>
    Public Property EntityNIF As String

    <DataMember()>
    Public Property EntityName As String

    <DataMember()>
    Public Property EntityTitle As String

    <DataMember()>
    Public Property ObjectName As String

    <DataMember()>
    Public Property ObjectEmail As String

    <DataMember()>
    Public Property ObjectTelephone As String

    <DataMember()>
    Public Property ObjectObservation As String

    <DataMember()>
    Public Property ObjectCountry As String

    <DataMember()>
    Public Property ObjectAddresses As String

    <DataMember()>
    Public Property ObjectLocation As String

    <DataMember()>
    Public Property ObjectDoorNo As String

    <DataMember()>
    Public Property ObjectBlock As String

    <DataMember()>
    Public Property ObjectFloor As String

    <DataMember()>
    Public Property ObjectRegion As String

    <DataMember()>
    Public Property ObjectPostalCode As String

    <DataMember()>
    Public Property ContactName As String

    <DataMember()>
    Public Property ContactObservation As String

    <DataMember()>
    Public Property ContactTelephone As String

    <DataMember()>
    Public Property ContactEmail As String

    ''' <summary>
    ''' Nullable keys let a missing link be sent as nil rather than as zero.
    ''' </summary>
    <DataMember()>
    Public Property EntityId_PI_Title As System.Nullable(Of Long)

    <DataMember()>
    Public Property ClientId_DormeVelClientBasic As System.Nullable(Of Integer)

    ''' <summary>
    ''' Unlike the neighbouring keys, this one is not nullable, so an unset value arrives as 0
    ''' rather than nil.
    ''' </summary>
    <DataMember()>
    Public Property ObjectId_PI_Establishment As Long

    <DataMember()>
    Public Property ObjectcountryId_DormeVelMastCountry As System.Nullable(Of Integer)

    <DataMember()>
    Public Property ObjectRegionId_DormeVelMastRegion As System.Nullable(Of Integer)

    <DataMember()>
    Public Property ObjectId_PI_PostalCode As System.Nullable(Of Long)

    <DataMember()>
    Public Property ContactId As System.Nullable(Of Long)

    <DataMember()>
    Public Property Id_Establishment_InvoiceAddress As System.Nullable(Of Long)

    <DataMember()>
    Public Property ObjectNaturezaId As System.Nullable(Of Long)

    <DataMember()>
    Public Property ObjectID_PI_EconomicActivitiess As System.Nullable(Of Long)

    <DataMember()>
    Public Property dbCUIId As String

    <DataMember()>
    Public Property PortalLoginId As String

    <DataMember()>
    Public Property dbAssetnumber As String

End Class
