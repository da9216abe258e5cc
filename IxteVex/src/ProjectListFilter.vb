' Project list filter criteria sent as a DataContract. Every member is a String, so a criterion
' the caller leaves unset reads Nothing rather than an empty string.
Imports System.Runtime.Serialization

<DataContract()>
Public Class ProjectListFilter
    <DataMember()>
    Public Property AssetNumber As String
    <DataMember()>
    Public Property RequerenteNome As String
    <DataMember()>
    Public Property ComboFilter1 As String
    <DataMember()>
    Public Property ComboFilter2 As String
    <DataMember()>
    Public Property NIFValue As String
    <DataMember()>
    Public Property dbLocalidade As String
    <DataMember()>
    Public Property dbRegion As String
    <DataMember()>
    Public Property BrandValue As String
    <DataMember()>
    Public Property dbInstallationType As String
    <DataMember()>
    Public Property dbInspectionType As String
    <DataMember()>
    Public Property Inspector As String
    ''' <summary>
    ''' Held alongside the individual criteria; this class does not build it from them.
    ''' </summary>
    <DataMember()>
    Public Property FilterString As String

End Class
