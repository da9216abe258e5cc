' Holds one inspection's project, scheduling, pricing, ERP client and location values as a data
' contract, so DataContractSerializer can write and read each DataMember property by name. The
' class has no logic beyond the type conversion in Id_EmployeeBasic_Salesman, which reaches the
' only private field.
Imports System.Data.Linq


Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLInspectionInfo

    ''' <summary>
    ''' Backing store for Id_EmployeeBasic_Salesman; the field has no DataMember attribute, so it is
    ''' serialized only through that property.
    ''' </summary>
    Private _id_EmployeeBasic_Salesman As Integer?

    ''' <summary>
    ''' The empty constructor leaves every property at Nothing, or False for the Boolean.
    ''' DataContractSerializer does not run constructors when it deserializes.
    ''' </summary>
    Public Sub New()

    End Sub

    <DataMember()> _
    Public Property technicianId As Long?

    <DataMember()> _
    Public Property Price As Decimal?

    
    <DataMember()> _
    Public Property ProjectObjectNatureza As String

    <DataMember()> _
    Public Property ProjectInspectionType As Char?


    ''' <summary>
    ''' Not nullable, so an unset or missing value reads as False rather than Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property ProjectDistributorRequired As Boolean        
    <DataMember()> _
    Public Property ProjectConsumerNo As String
    <DataMember()> _
    Public Property ProjectSupplierNo As String
    <DataMember()> _
  Public Property ProjectServiceNo As String
    <DataMember()> _
  Public Property ProjectRequestType As String
    <DataMember()> _
  Public Property ProjectProductType As String
    <DataMember()> _
  Public Property ProjectServiceType As String
    <DataMember()> _
  Public Property ProjectDistributor As String
    <DataMember()> _
  Public Property ProjectGasType As String
    <DataMember()> _
    Public Property ScheduleFromHour As Date?

    <DataMember()> _
  Public Property ScheduleToHour As Date?

    <DataMember()> _
  Public Property TechnicalName As String

    <DataMember()> _
  Public Property Id_EmployeeBasic_Salesman As Object
        Get
            Return _id_EmployeeBasic_Salesman
        End Get
        Set(value As Object)
            ' DirectCast accepts only Nothing or a boxed Integer. For example, value = 5 stores 5,
            ' but value = 5L (a boxed Long) throws InvalidCastException.
            _id_EmployeeBasic_Salesman = DirectCast(value, Integer?)
        End Set
    End Property

    <DataMember()> _
  Public Property ProjectPreferencedDate As Date?

    <DataMember()> _
  Public Property ScheduleDate As Date?

    <DataMember()> _
   Public Property ProjectIDPI_RequestType As Long?

    <DataMember()> _
   Public Property ProjectProductIdPI_TblMasterServiceType As Integer?

    <DataMember()> _
   Public Property ProjectIDPI_GasType As Long?

    <DataMember()> _
   Public Property ProjectIDPI_Entity_Distributor As Long?

    <DataMember()> _
   Public Property ProjectObjectNaturezaId_DormeVelMastNatureza As Integer?

    <DataMember()> _
   Public Property VATPercent As Decimal?

    <DataMember()> _
   Public Property InspectionPriceWithVAT As Decimal?

    <DataMember()> _
   Public Property Erp_AddressCode As String


    <DataMember()> _
  Public Property Erp_ClientName As String

    <DataMember()> _
  Public Property Lattitude As String

    <DataMember()> _
  Public Property Longitude As String

    <DataMember()> _
  Public Property ID_PI_Entity_Comercializadora As Long?


End Class
