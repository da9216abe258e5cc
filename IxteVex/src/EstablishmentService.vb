Imports System.Runtime.Serialization

''' <summary>
''' What the NIF (VAT number) service tells of an object's owner (GetEstablishmentFromNIFService,
''' GetObjectAddressNIFService): the fields BLEstablishment.GetEstablishmentFromNIFService fills from the
''' checkVat answer (name, address, postal code, location), under the names BLEstablishment gives them, with the
''' number asked for and whether the service found it valid.
''' </summary>
<DataContract()>
Public Class EstablishmentService
    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbNIF As String
    <DataMember()>
    Public Property dbCountryCode As String
    <DataMember()>
    Public Property dbID_PI_Title As Long
    <DataMember()>
    Public Property dbIsValid As Boolean
    <DataMember()>
    Public Property dbEntityName As String
    <DataMember()>
    Public Property dbAddresses As String
    <DataMember()>
    Public Property dbPostalCode As String
    <DataMember()>
    Public Property dbLocation As String
End Class
