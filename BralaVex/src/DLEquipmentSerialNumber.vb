' Data access for equipment serial number records through LINQ to SQL: it lists them, counts exact
' duplicates, inserts or updates a record, finds an employee's assigned equipment and deletes a
' record. GetData, GetUserEquipmentInformation and DeleteEquipment use the shared DataContext
' inherited from BaseData. The duplicate check and SaveOrUpdate open their own BrareVio context.
' On update, SaveOrUpdate reads the stored row through GetData and writes through its own context.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data.SqlClient

Public Class DLEquipmentSerialNumber
    Inherits BaseData

#Region "Constructors"

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Methods"

    ''' <summary>
    ''' Get EquipmentSerialNumber Info
    ''' </summary> 
    Public Shared Function GetData() As IQueryable(Of DormeVelEquipmentSerialNumber)
        Dim qr = From a In DataContext.DormeVelEquipmentSerialNumbers
                 Select a
                 Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending
        Return qr
    End Function
    Public Shared Function CheckDuplicationEquipment(EquipmentType As String, SerialNo As String, Model As String, Description As String, ValidFrom As Date, ValidTo As Date) As Long
        Dim context = New BrareVio

        ' Counts rows that match on all six fields at once. A row that differs only in ValidTo is
        ' not counted, so a nonzero result means an identical record already exists.
        Dim qr = From a In context.DormeVelEquipmentSerialNumbers Where a.EquipmentTypeId = EquipmentType And a.SerialNumber = SerialNo And a.Modelo = Model And a.Marca = Description And a.ValidFrom = ValidFrom And a.ValidThru = ValidTo Select a
        Return qr.Count()
    End Function
    ''' <summary>
    ''' Save or update EquipmentSerialNumber data.
    ''' </summary>
    ''' <param name="pData">The data.</param>
    Public Shared Function SaveOrUpdate(ByVal pData As DormeVelEquipmentSerialNumber) As Long

        Using context = New BrareVio()
        context.Connection.Open()
        ' An id of 0 marks a new record, and any other id is treated as an update of an existing
        ' row.
        If pData.EquipmentSerialNumberId = 0 Then
            pData.CreationDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            context.DormeVelEquipmentSerialNumbers.InsertOnSubmit(pData)
        Else
            Dim currentQr = GetData()
            Dim currentData = currentQr.Where(Function(a) a.EquipmentSerialNumberId = pData.EquipmentSerialNumberId).FirstOrDefault()
            pData.CreatorUserId = currentData.CreatorUserId
            pData.CreationDate = currentData.CreationDate
            pData.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            ' Attaching with the stored row as the original lets the context compare the two and
            ' write only the changed columns. The creator and creation date copied above keep
            ' their stored values.
            context.DormeVelEquipmentSerialNumbers.Attach(pData, currentData)
        End If
        context.SubmitChanges()
        Return pData.EquipmentSerialNumberId
        End Using

    End Function
    Public Shared Function GetUserEquipmentInformation(userId As Integer) As IQueryable(Of PI_UserEquipment)
        Dim context = DataContext

        ' The inner join drops assignments that have no matching equipment row, and a null Removed
        ' counts as not removed.
        Dim qr = From user In context.PI_UserEquipments Join equipments In context.DormeVelEquipmentSerialNumbers On user.ID_DormeVelEquipmentSerialNumbers Equals equipments.EquipmentSerialNumberId Where user.EmployeeId_DormeVelEmployeeBasics = userId AndAlso user.Removed.GetValueOrDefault(False) = False
        Return From userequipmentpair In qr
               Select userequipmentpair.user
    End Function
    ''' <summary>
    ''' Delete DormeVelEquipmentSerialNumber data.
    ''' </summary>
    ''' <param name="EquipmentId">Id for EquipmentSerialNumberId</param> 
    Public Shared Function DeleteEquipment(ByVal EquipmentId As Long) As String
        Dim result As String
        Try
            Dim context = DataContext
            Dim currentData = context.DormeVelEquipmentSerialNumbers.Where(Function(a) a.EquipmentSerialNumberId = EquipmentId).FirstOrDefault
            context.DormeVelEquipmentSerialNumbers.DeleteOnSubmit(currentData)
            context.SubmitChanges()
            ' The Long id is returned converted to a String.
            result = currentData.EquipmentSerialNumberId
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
#End Region

End Class
