Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' One measuring-equipment record of a checklist execution, mapped to and from
''' PI_InspectionEquipment. Unlike the formula classes, it does not inherit BaseBusiness.
''' </summary>
<DataContract()>
Public Class BLInspectionEquipments
#Region "Properties"

    ''' <summary>
    ''' Starts at 0 (the Long default), unlike BLFormulaResultsDetails, which starts IDs at
    ''' MaxValue. InsertInspectionEquipments and SaveInspectionEquipment both copy this value
    ''' straight into the entity's ID, so an unset object sends 0.
    ''' </summary>
    Private _dbID As Long
    <DataMember()>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Only InsertInspectionEquipments reads this field. SaveInspectionEquipment ignores it and
    ''' takes the execution from its executionId argument, so setting it has no effect on that path.
    ''' </summary>
    Private _dbID_PI_ChecklistExecution As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistExecution() As Long
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property

    ''' <summary>
    ''' IsExistInspectionEquipment matches on this code within one execution.
    ''' </summary>
    Private _dbEquipmentTypeCode As String
    <DataMember()>
    Public Property dbEquipmentTypeCode() As String
        Get
            Return _dbEquipmentTypeCode
        End Get
        Set(ByVal value As String)
            _dbEquipmentTypeCode = value
        End Set
    End Property

    ''' <summary>
    ''' No string field in this class is trimmed, length-checked or tested for Nothing. Each one
    ''' passes unchanged to the entity in both the insert and save paths, so any validation has to
    ''' happen before these methods are called.
    ''' </summary>
    Private _dbEquipmentDescription As String
    <DataMember()>
    Public Property dbEquipmentDescription() As String
        Get
            Return _dbEquipmentDescription
        End Get
        Set(ByVal value As String)
            _dbEquipmentDescription = value
        End Set
    End Property

    Private _dbEquipmentObservation As String
    <DataMember()>
    Public Property dbEquipmentObservation() As String
        Get
            Return _dbEquipmentObservation
        End Get
        Set(ByVal value As String)
            _dbEquipmentObservation = value
        End Set
    End Property

    Private _dbSerialNumber As String
    <DataMember()>
    Public Property dbSerialNumber() As String
        Get
            Return _dbSerialNumber
        End Get
        Set(ByVal value As String)
            _dbSerialNumber = value
        End Set
    End Property

    ''' <summary>
    ''' dbMarca and dbModelo map one-to-one onto the entity's Marca and Modelo in every projection
    ''' here, with no conversion.
    ''' </summary>
    Private _dbMarca As String
    <DataMember()>
    Public Property dbMarca() As String
        Get
            Return _dbMarca
        End Get
        Set(ByVal value As String)
            _dbMarca = value
        End Set
    End Property

    Private _dbModelo As String
    <DataMember()>
    Public Property dbModelo() As String
        Get
            Return _dbModelo
        End Get
        Set(ByVal value As String)
            _dbModelo = value
        End Set
    End Property

    Private _dbCode As String
    <DataMember()>
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property

    ''' <summary>
    ''' dbValidFrom and dbValidThru are never compared with each other here, so a ValidThru earlier
    ''' than ValidFrom is accepted. Nothing in either one reaches the entity as Nothing.
    ''' </summary>
    Private _dbValidFrom As Nullable(Of DateTime)
    <DataMember()>
    Public Property dbValidFrom() As Nullable(Of DateTime)
        Get
            Return _dbValidFrom
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbValidFrom = value
        End Set
    End Property

    Private _dbValidThru As Nullable(Of DateTime)
    <DataMember()>
    Public Property dbValidThru() As Nullable(Of DateTime)
        Get
            Return _dbValidThru
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbValidThru = value
        End Set
    End Property

    ''' <summary>
    ''' This and dbCreationDate start as Nothing. InsertInspectionEquipments copies them verbatim,
    ''' so a caller must set them before inserting.
    ''' </summary>
    Private _dbCreatorUserId As Nullable(Of Integer) = Nothing
    <DataMember()>
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property

    Private _dbCreationDate As Nullable(Of DateTime) = Nothing
    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

#End Region


#Region "Get"
    ''' <summary>
    ''' The projection leaves dbID_PI_ChecklistExecution, dbCreatorUserId and dbCreationDate unset
    ''' (0, Nothing, Nothing). A caller passing these objects back to InsertInspectionEquipments
    ''' must fill them in first, or the execution ID is written as 0.
    ''' </summary>
    Public Function GetAllInspectionEquipments(executionId As Long) As List(Of BLInspectionEquipments)
        ' Each call creates its own data-layer instance, so no state is shared between calls.
        Dim oDLEquipments As New DLInspectionEquipments
        ' ToList runs the projection once, inside this method. The caller gets fully built objects
        ' even if the data layer's result is deferred, and a call with no matching rows gives an
        ' empty list.
        Dim loInspectionEquipments = (From b In oDLEquipments.GetAllInspectionEquipments(executionId) _
                                      Select New BLInspectionEquipments With {.dbID = b.ID, .dbEquipmentTypeCode = b.EquipmentTypeCode, _
                                                                              .dbEquipmentDescription = b.EquipmentDescription, _
                                                                              .dbEquipmentObservation = b.EquipmentObservation, _
                                                                              .dbSerialNumber = b.SerialNumber, _
                                                                              .dbMarca = b.Marca, .dbModelo = b.Modelo, .dbCode = b.Code, _
                                                                              .dbValidFrom = b.ValidFrom, _
                                                                              .dbValidThru = b.ValidThru}).ToList

        Return loInspectionEquipments
    End Function
#End Region


    ''' <summary>
    ''' Returns True when at least one row of this execution has the given type code, so duplicate
    ''' rows still give True. The query uses its own BrareVio rather than
    ''' DLInspectionEquipments.
    ''' </summary>
    Public Function IsExistInspectionEquipment(technicianId As Integer, executionId As Long, equipmentTypeCode As String) As Boolean
        Try
            ' Stays 0 unless the query completes. If the query throws, the Catch rethrows before
            ' the return, so 0 is never read in that case.
            Dim result As Integer = 0

            Using vContext As New BrareVio
                ' Count has to run before End Using, because that is where the context is
                ' disposed. If the query were only built here and executed after the block, it
                ' would run against a disposed context.
                result = (From IE In vContext.PI_InspectionEquipments
                         Where IE.ID_PI_ChecklistExecution = executionId AndAlso IE.EquipmentTypeCode = equipmentTypeCode _
                         Select IE).Count
            End Using

            ' The count becomes a yes/no answer. For example, a count of 0 gives False, and a
            ' count of 1 or 3 gives True.
            Return If(result > 0, True, False)
        Catch ex As Exception
            ' Any failure from the context or the query reaches the caller as an exception, not as
            ' a False result. A False return therefore always means the query ran and matched
            ' nothing.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies every field as given, including ID, CreatorUserId and CreationDate. Nothing is
    ''' defaulted here, so a Nothing CreationDate reaches the data layer as Nothing.
    ''' </summary>
    Public Function InsertInspectionEquipments(ByVal lstInspectionEquipments As List(Of BLInspectionEquipments)) As Boolean

        Dim obj_DLInspectionEquipments As New DLInspectionEquipments
        Dim lstPI_InspectionEquipment As List(Of PI_InspectionEquipment)

        ' The projection builds exactly one entity per input item, in input order. An empty list
        ' produces an empty list for the data layer, and a Nothing list makes the LINQ Select
        ' throw ArgumentNullException before the data layer is called.
        lstPI_InspectionEquipment = (From equipments In lstInspectionEquipments
                                     Select New PI_InspectionEquipment With {
                                          .ID = equipments.dbID,
                                          .ID_PI_ChecklistExecution = equipments.dbID_PI_ChecklistExecution,
                                          .EquipmentTypeCode = equipments.dbEquipmentTypeCode,
                                          .EquipmentDescription = equipments.dbEquipmentDescription,
                                          .EquipmentObservation = equipments.dbEquipmentObservation,
                                          .SerialNumber = equipments.dbSerialNumber,
                                          .Marca = equipments.dbMarca,
                                          .Modelo = equipments.dbModelo,
                                          .Code = equipments.dbCode,
                                          .ValidFrom = equipments.dbValidFrom,
                                          .ValidThru = equipments.dbValidThru,
                                          .CreatorUserId = equipments.dbCreatorUserId,
                                          .CreationDate = equipments.dbCreationDate
                                          }).ToList

        ' All entities go to the data layer in a single call, so whether they are saved together
        ' or one by one depends on that method.
        obj_DLInspectionEquipments.InsertInspectionEquipments(lstPI_InspectionEquipment)
        ' True is returned whenever the data-layer call comes back without throwing. This method
        ' has no path that returns False.
        Return True

    End Function
    ''' <summary>
    ''' CreatorUserId comes from technicianId and replaces the object's dbCreatorUserId.
    ''' CreationDate is left Nothing on the entity here. The returned Long is whatever
    ''' SaveInspectionEquipments returns.
    ''' </summary>
    Public Function SaveInspectionEquipment(ByVal technicianId As Integer, executionId As Long, loInspectionEquipments As BLInspectionEquipments) As Long
        Try
            ' A fresh entity is built and filled field by field, rather than through a projection,
            ' because only one record is saved and two fields come from the arguments.
            Dim o_PI_InspectionEquipment As New PI_InspectionEquipment

            Dim dlInspectionEquipments As New DLInspectionEquipments
            ' dbID passes through unchanged, so the data layer receives the caller's ID for this
            ' record.
            o_PI_InspectionEquipment.ID = loInspectionEquipments.dbID
            ' The argument takes priority over the object's own execution ID. For example, an
            ' object holding 0 that is saved with executionId 15 gets an entity with
            ' ID_PI_ChecklistExecution 15.
            o_PI_InspectionEquipment.ID_PI_ChecklistExecution = executionId
            o_PI_InspectionEquipment.EquipmentTypeCode = loInspectionEquipments.dbEquipmentTypeCode
            o_PI_InspectionEquipment.EquipmentDescription = loInspectionEquipments.dbEquipmentDescription
            o_PI_InspectionEquipment.EquipmentObservation = loInspectionEquipments.dbEquipmentObservation
            o_PI_InspectionEquipment.SerialNumber = loInspectionEquipments.dbSerialNumber
            o_PI_InspectionEquipment.Marca = loInspectionEquipments.dbMarca
            o_PI_InspectionEquipment.Modelo = loInspectionEquipments.dbModelo
            o_PI_InspectionEquipment.Code = loInspectionEquipments.dbCode
            o_PI_InspectionEquipment.ValidFrom = loInspectionEquipments.dbValidFrom
            o_PI_InspectionEquipment.ValidThru = loInspectionEquipments.dbValidThru
            ' technicianId widens from Integer to the entity's nullable CreatorUserId, so on this
            ' path the creator is never Nothing, unlike the insert path.
            o_PI_InspectionEquipment.CreatorUserId = technicianId

            Return dlInspectionEquipments.SaveInspectionEquipments(o_PI_InspectionEquipment)
        Catch ex As Exception
            ' As in IsExistInspectionEquipment, a failure from the data layer reaches the caller
            ' as an exception, never as a special return value.
            Throw ex
        End Try
    End Function


End Class
