' Carries the link between an equipment type and a service type as a serializable business object,
' and loads those links from the data layer as a list.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()>
Public Class BLEquipmentTypeService
	Inherits BaseBusiness

	<DataMember()>
	Public Property dbEquipmentServiceId As Int32 = Int32.MaxValue

	<DataMember()>
	Public Property dbEquipmentTypeId As Int32 = Int32.MaxValue
	<DataMember()>
	Public Property dbServiceTypeId As Int32 = Int32.MaxValue

	<DataMember()>
	Public Property dbIsChecked As Boolean

	<DataMember()>
	Public Property dbPageNumber As Int32

	Public Function GetAllEquipmentTypeServices(Optional ByVal lequipmenttypeid As Integer = 0) As List(Of BLEquipmentTypeService)
		' Each row is cast to DormeVelEquipmentService, so a row of another type throws
		' InvalidCastException; every result comes back marked checked with page number -1.
		Dim obj As List(Of BLEquipmentTypeService) = DLEquipmentService.GetAllEquipmentTypeServices(lequipmenttypeid).Cast(Of DormeVelEquipmentService)().Select(Function(a) New BLEquipmentTypeService() With {.dbEquipmentServiceId = a.EquipmentServiceId, .dbEquipmentTypeId = a.EquipmentTypeId, .dbServiceTypeId = a.ServiceTypeId, .dbIsChecked = True, .dbPageNumber = -1}).ToList()
		Return obj
	End Function

End Class
