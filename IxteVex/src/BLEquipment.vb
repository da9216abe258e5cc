Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports WELMERIA.Utilities
Imports PI.Logging
Imports PI.TranslationLayer

<DataContract()>
Public Class BLEquipment
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbEquipmentSerialNumberId() As Integer

    <DataMember()>
    Public Property dbEquipmentTypeId() As Integer

    <DataMember()>
    Public Property dbSerialNumber() As String

    <DataMember()>
    Public Property dbMarca() As String

    <DataMember()>
    Public Property dbModelo() As String

    <DataMember()>
    Public Property dbCode() As String

    ''' <summary>
    ''' Filled only on reads, from the related equipment type's description. SaveORUpdateEquipment
    ''' does not copy it back, so changing it here is not persisted.
    ''' </summary>
    <DataMember()>
    Public Property dbEquipmentTypeDescription() As String

    <DataMember()>
    Public Property dbCreatorUserId() As Integer

    <DataMember()>
    Public Property dbCreationDate() As DateTime

    <DataMember()>
    Public Property dbModifierUserId() As Nullable(Of Integer)

    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbValidFrom() As Date

    <DataMember()>
    Public Property dbValidThru() As Date

    Dim objDLEquipment As DLEquipmentSerialNumber

    Public Function GetEquipments() As List(Of BLEquipment)
        objDLEquipment = New DLEquipmentSerialNumber
        Return GetData(DLEquipmentSerialNumber.GetData).ToList
    End Function

    ''' <summary>
    ''' The Where runs on the data-layer query before the projection, so the filter is part of the
    ''' source query. FirstOrDefault returns Nothing when no row has that id.
    ''' </summary>
    Public Function GetEquipmentById(pEquipmentId As Integer) As BLEquipment
        objDLEquipment = New DLEquipmentSerialNumber
        Return GetData(DLEquipmentSerialNumber.GetData.Where(Function(data) data.EquipmentSerialNumberId = pEquipmentId)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Copies the business fields into a data entity and builds a history record from the same
    ''' input. It runs the duplicate check, then saves the entity. It writes history only when the
    ''' check returned 0, and it returns the id produced by the save.
    ''' </summary>
    Public Function SaveORUpdateEquipment(data As BLEquipment) As Integer
        objDLEquipment = New DLEquipmentSerialNumber
        Dim EquipmentId As Integer
        Dim objEquipment As New DormeVelEquipmentSerialNumber
        Dim objEquipmentHistory As New PI_EquipmentsHistory

        objEquipment.EquipmentSerialNumberId = data.dbEquipmentSerialNumberId
        objEquipment.EquipmentTypeId = data.dbEquipmentTypeId
        objEquipment.SerialNumber = data.dbSerialNumber
        objEquipment.Modelo = data.dbModelo
        objEquipment.Marca = data.dbMarca
        objEquipment.Code = data.dbCode
        objEquipment.ValidFrom = data.dbValidFrom
        objEquipment.ValidThru = data.dbValidThru
        objEquipment.CreatorUserId = data.dbCreatorUserId
        objEquipment.CreationDate = data.dbCreationDate
        objEquipment.ModifierUserId = data.dbModifierUserId
        objEquipment.ModifiedDate = data.dbModifiedDate

        objEquipmentHistory.CreationDate = data.dbCreationDate
        ' A creator id of 0 falls back to the modifier id for the history record. The modifier id
        ' is nullable, so the history creator can still be Nothing when neither is set.
        If data.dbCreatorUserId = 0 Then
            objEquipmentHistory.CreatorUserId = data.dbModifierUserId
        Else
            objEquipmentHistory.CreatorUserId = data.dbCreatorUserId
        End If
        objEquipmentHistory.ValidFrom = data.dbValidFrom
        objEquipmentHistory.ValidTo = data.dbValidThru
        Try
            ' The check runs before SaveOrUpdate, so it reflects the stored rows before this save.
            ' It matches on type, serial number, model, brand and the validity range.
            Dim equipDuplication As Long = DLEquipmentSerialNumber.CheckDuplicationEquipment(objEquipment.EquipmentTypeId, objEquipment.SerialNumber, objEquipment.Modelo, objEquipment.Marca, objEquipment.ValidFrom, objEquipment.ValidThru)
            Dim equipSrNo As Long = DLEquipmentSerialNumber.SaveOrUpdate(objEquipment)
            ' The history row is linked to the id returned by the save rather than the incoming
            ' id.
            objEquipmentHistory.SerialNoId = equipSrNo
            ' A non-zero duplicate result does not stop the save above. It only skips writing the
            ' history record.
            If equipDuplication = 0 Then
                DLEquipmentHistory.SaveORUpdateEquipHistory(objEquipmentHistory)
            End If
            EquipmentId = equipSrNo
        Catch ex As Exception
            ' The error is logged here and then rethrown, so callers still receive the exception.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
        Return EquipmentId
    End Function

    ''' <summary>
    ''' The result stays an IQueryable, so callers can add Where, Skip or Take before it runs. The
    ''' type description comes through the navigation property of each row.
    ''' </summary>
    Private Function GetData(pQuery As IQueryable(Of DormeVelEquipmentSerialNumber)) As System.Linq.IQueryable(Of BLEquipment)
        Return From data In pQuery
                Select New BLEquipment With
                {
                    .dbEquipmentSerialNumberId = data.EquipmentSerialNumberId,
                    .dbEquipmentTypeId = data.EquipmentTypeId,
                    .dbEquipmentTypeDescription = data.DormeVelEquipmentType.EquipmentDescription,
                    .dbSerialNumber = data.SerialNumber,
                    .dbMarca = data.Marca,
                    .dbModelo = data.Modelo,
                    .dbCode = data.Code,
                    .dbValidFrom = data.ValidFrom,
                    .dbValidThru = data.ValidThru,
                    .dbCreatorUserId = data.CreatorUserId,
                    .dbCreationDate = data.CreationDate,
                    .dbModifierUserId = data.ModifierUserId,
                    .dbModifiedDate = data.ModifiedDate
                }
    End Function

    ''' <summary>
    ''' Same projection as GetData but without the creator and modifier fields. Those stay at their
    ''' defaults in the result: 0, Nothing or the minimum date.
    ''' </summary>
    Private Function GetReadOnlyData(iqEquipment As IQueryable(Of DormeVelEquipmentSerialNumber)) As System.Linq.IQueryable(Of BLEquipment)
        Return From data In iqEquipment
                Select New BLEquipment With
                {
                    .dbEquipmentSerialNumberId = data.EquipmentSerialNumberId,
                    .dbEquipmentTypeId = data.EquipmentTypeId,
                    .dbEquipmentTypeDescription = data.DormeVelEquipmentType.EquipmentDescription,
                    .dbSerialNumber = data.SerialNumber,
                    .dbMarca = data.Marca,
                    .dbModelo = data.Modelo,
                    .dbCode = data.Code,
                    .dbValidFrom = data.ValidFrom,
                    .dbValidThru = data.ValidThru
                }



    End Function
    ''' <summary>
    ''' pageIndex is zero-based. For example, pageIndex 2 with pageSize 10 gives an offset of 20, so
    ''' rows 21 to 30 are returned. recordCount is set to the total number of matching rows, not the
    ''' size of the page.
    ''' </summary>
    Public Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment)
        ' This count is overwritten in both branches below.
        recordCount = (From data In DLEquipmentSerialNumber.GetData).Count
        Dim objListEquipment As List(Of BLEquipment)
        Dim pageOffset As Integer = pageIndex * pageSize

        ' With no filter, paging is applied to the raw rows before projection.
        If filterCondition = String.Empty Then
            objListEquipment = GetReadOnlyData((From data In DLEquipmentSerialNumber.GetData Select data).Skip(pageOffset).Take(pageSize)).ToList
            recordCount = (From data In DLEquipmentSerialNumber.GetData).Count
        Else
            ' The filter is a Dynamic LINQ string applied after projection, so it must use the
            ' BLEquipment property names, for example dbSerialNumber. Only the read-only fields
            ' are filled at this point.
            objListEquipment = GetReadOnlyData(DLEquipmentSerialNumber.GetData).Where(filterCondition).Skip(pageOffset).Take(pageSize).ToList
            ' The count uses the same filter without paging, giving the total for the pager.
            recordCount = GetReadOnlyData(DLEquipmentSerialNumber.GetData).Where(filterCondition).Count
        End If

        Return objListEquipment
    End Function

    Public Function DeleteEquipment(EquipmentId As Long) As String
        ' The returned string comes unchanged from the data layer.
        Return DLEquipmentSerialNumber.DeleteEquipment(EquipmentId)
    End Function
End Class
