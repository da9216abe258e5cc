Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports WELMERIA.Utilities
<DataContract()> _
Public Class BLEquipmentType
    Inherits BaseBusiness
#Region "Data Members"

    <DataMember()> _
    Public Property dbEquipmentTypeId() As Integer = 0

    <DataMember()> _
    Public Property dbEquipmentTypeCode() As String = String.Empty

    <DataMember()> _
    Public Property dbEquipmentDescription As String = String.Empty

    <DataMember()> _
    Public Property dbEquipmentObservation As String = String.Empty

    <DataMember()>
    Public Property dbCreatorUserId() As Integer

    <DataMember()>
    Public Property dbCreationDate() As Date

    <DataMember()>
    Public Property dbModifierUserId() As Integer?
    <DataMember()>
    Public Property dbModifiedDate() As Date?

#End Region

#Region "Methods"
    Dim objDataDLEquipmentType As DLEquipmentType
    ''' <summary>
    ''' Summary:This method is used to get all Equipment.
    ''' In this method call GetData() function so that we can retrieve all equipment.
    ''' </summary>
    ''' <returns>GetEquipments</returns>
    Public Function GetEquipmentsType() As List(Of BLEquipmentType)
        Return GetData(DLEquipmentType.GetData()).ToList()
    End Function

    ''' <summary>
    ''' Summary:This method is used to get all equipment by id.
    ''' In this method,we call GetData() method so that we can get the equipment details.
    ''' </summary>
    ''' <returns>GetData</returns>
    Public Function GetEquipmentTypeById(ByVal pEquipmentTypeId As Integer) As BLEquipmentType
        Return GetData(DLEquipmentType.GetData().Where(Function(data) data.EquipmentTypeId = pEquipmentTypeId)).FirstOrDefault
    End Function

    ''' <summary>
    ''' This method is used to Saving or Updating equipment.
    ''' here in this method we are managing Db update insert to the user at the time of Updating and Inserting the data.
    ''' </summary>
    Public Function SaveORUpdateEquipmentType(ByVal data As BLEquipmentType) As Integer
        objDataDLEquipmentType = New DLEquipmentType
        Dim objEquipment As New DormeVelEquipmentType
        objEquipment.EquipmentTypeId = data.dbEquipmentTypeId
        objEquipment.EquipmentTypeCode = data.dbEquipmentTypeCode
        objEquipment.EquipmentDescription = data.dbEquipmentDescription
        objEquipment.EquipmentObservation = data.dbEquipmentObservation
        If data.dbEquipmentTypeId = 0 Then
            objEquipment.CreatorUserId = data.dbCreatorUserId
        Else
            objEquipment.ModifierUserId = data.dbModifierUserId
        End If
        Try
            Return objDataDLEquipmentType.SaveOrUpdate(objEquipment)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex

        End Try

    End Function

    Public Function DeleteEquipment(ByVal EquipmentId As Long) As String
        Return DLEquipmentType.DeleteEquipment(EquipmentId)
    End Function

    Public Function CheckDuplicationForEquipment(ByVal code As String, ByVal equipmentId As Integer) As Integer
        Return DLEquipmentType.CheckDuplicationForEquipment(code, equipmentId)
    End Function
    Private Function GetData(ByVal pQuery As IQueryable(Of DormeVelEquipmentType)) As IQueryable(Of BLEquipmentType)
        Return pQuery.Select(Function(data) New BLEquipmentType With
                             {
                              .dbEquipmentTypeId = data.EquipmentTypeId,
                             .dbEquipmentTypeCode = data.EquipmentTypeCode,
                               .dbEquipmentDescription = data.EquipmentDescription,
                               .dbEquipmentObservation = data.EquipmentObservation,
                               .dbCreatorUserId = data.CreatorUserId,
                               .dbCreationDate = data.CreationDate,
                               .dbModifierUserId = data.ModifierUserId,
                               .dbModifiedDate = data.ModifiedDate
                              })
    End Function


    Private Function GetReadOnlyData(ByVal iqEquipment As IQueryable(Of DormeVelEquipmentType)) As IQueryable(Of BLEquipmentType)
        Return iqEquipment.[Select](Function(data) New BLEquipmentType With {
        .dbEquipmentTypeId = data.EquipmentTypeId,
                             .dbEquipmentTypeCode = data.EquipmentTypeCode,
                               .dbEquipmentDescription = data.EquipmentDescription
       })
    End Function

    ''' <summary>
    ''' Summary:This method is used to page count for equipment.
    ''' Here we are taking pageIndex and passing from JS and pageSize is fixed pagesize to the
    ''' DLEquipment.GetData() By casting functions we are getting the details from the DLEquipment.GetData()
    ''' This is the paging code
    '''  this method returns datas
    ''' </summary>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    ''' <returns>datas</returns>
    Public Function GetPagingEquipment(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLEquipmentType)
        recordCount = DLEquipmentType.GetData().Count
        Dim datas As List(Of BLEquipmentType)
        Dim Id = pageIndex * pageSize
        If filterCondition = String.Empty Then
            datas = GetReadOnlyData(DLEquipmentType.GetData().Skip((Id)).Take(pageSize)).ToList
            recordCount = DLEquipmentType.GetData().Count
        Else
            datas = GetReadOnlyData(DLEquipmentType.GetData()).Where(filterCondition).Skip((Id)).Take(pageSize).ToList
            recordCount = GetReadOnlyData(DLEquipmentType.GetData()).Where(filterCondition).Count
        End If

        Return datas
    End Function

#End Region
End Class
