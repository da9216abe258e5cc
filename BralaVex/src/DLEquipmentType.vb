' Data access for equipment type records, following the same pattern as the serial number layer: a
' listing sorted by latest change, an insert or update keyed on a zero id, deletion by id, and a
' count of other types sharing a code. SaveOrUpdate is an instance method, unlike the others. It
' reads the stored row through GetData's shared context and then writes through its own BrareVio
' context.
Imports System
Imports System.Linq
Imports System.Data.SqlClient

Public Class DLEquipmentType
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
    ''' Get EquipmentType Info
    ''' </summary> 
    Public Shared Function GetData() As IQueryable(Of DormeVelEquipmentType)
        Dim qr = From a In DataContext.DormeVelEquipmentTypes
                 Select a
                 Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending
        Return qr
    End Function

    ''' <summary>
    ''' Save or update DormeVelEquipmentType data.
    ''' </summary>
    ''' <param name="pData">The data.</param>
    Public Function SaveOrUpdate(ByVal pData As DormeVelEquipmentType) As Long

        Using context = New BrareVio()
        context.Connection.Open()
        If pData.EquipmentTypeId = 0 Then
            pData.CreationDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            context.DormeVelEquipmentTypes.InsertOnSubmit(pData)
        Else
            Dim currentQr = GetData()
            Dim currentData = currentQr.Where(Function(a) a.EquipmentTypeId = pData.EquipmentTypeId).FirstOrDefault()
            ' On update, the stored creation date and creator are copied onto pData so the attach
            ' does not replace them with whatever the caller sent.
            pData.ModifiedDate = BaseData.GetCurrentDateTime(Date.MinValue, 0)
            pData.CreationDate = currentData.CreationDate
            pData.CreatorUserId = currentData.CreatorUserId
            ' Attaching with the original row lets SubmitChanges update only the columns that
            ' differ.
            context.DormeVelEquipmentTypes.Attach(pData, currentData)
        End If
        context.SubmitChanges()
        Return pData.EquipmentTypeId
        End Using
    End Function

    ''' <summary>
    ''' Delete DormeVelEquipmentType data.
    ''' </summary>
    ''' <param name="EquipmentId">Id for EquipmentTypeId</param> 
    Public Shared Function DeleteEquipment(ByVal EquipmentId As Long) As String
        Dim result As String
        Try
            Dim context = DataContext
            ' An unknown id leaves currentData as Nothing, so nothing is deleted and 0 is returned.
            Dim currentData = context.DormeVelEquipmentTypes.Where(Function(a) a.EquipmentTypeId = EquipmentId).FirstOrDefault
            If currentData Is Nothing Then
                Return 0
            End If
            context.DormeVelEquipmentTypes.DeleteOnSubmit(currentData)
            context.SubmitChanges()
            result = currentData.EquipmentTypeId
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Check duplication EquipmentType
    ''' </summary> 
    Public Shared Function CheckDuplicationForEquipment(code As String, equipmentId As Integer) As Integer
        Dim qr As IQueryable(Of DormeVelEquipmentType)
        Dim result As Integer
        ' An id of 0 means a new record, so every row with the code is counted; otherwise the
        ' record's own row is left out. For example, if the code is stored only on id 5, editing
        ' id 5 gives 0, while a new record or id 7 gives 1.
        If equipmentId = 0 Then
            qr = From a In DataContext.DormeVelEquipmentTypes
                 Where a.EquipmentTypeCode = code
                 Select a
        Else
            qr = From a In DataContext.DormeVelEquipmentTypes
                 Where a.EquipmentTypeCode = code And a.EquipmentTypeId <> equipmentId
                 Select a
        End If
        result = qr.Count
        Return result
    End Function
#End Region

End Class
