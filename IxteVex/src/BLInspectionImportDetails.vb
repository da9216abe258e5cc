' Holds one inspection-import detail record as a serializable data contract and offers two
' operations on it. Saving copies the passed instance's five values into a PI_INSP_IMPORT_DETAIL
' and hands it to DLInspectionImportDetails, while deleting passes an import id to the same data
' layer. Both methods log any exception and swallow it, so callers see 0 or False instead of an
' error.
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.TranslationLayer
Imports PI.Utilities
Imports System.ServiceModel

''' <summary>
''' Each property carries DataMember, so these five values make up the serialized shape of the
''' contract.
''' </summary>
<DataContract()>
Public Class BLInspectionImportDetails
    Inherits BaseBusiness

    Private _dbId As Int64
    Private _dbID_PI_INSP_IMPORT As Int64
    ''' <summary>
    ''' Nullable, so Nothing is copied unchanged onto the entity when saving.
    ''' </summary>
    Private _dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Integer)
    Private _dbProjectObjectId_DormeVelProjectObjects As Nullable(Of Integer)
    Private _dbRecordStatus As String

    <DataMember()>
    Public Property dbId() As Int64
        Get
            Return _dbId
        End Get
        Set(value As Int64)
            _dbId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbID_PI_INSP_IMPORT() As Int64
        Get
            Return _dbID_PI_INSP_IMPORT
        End Get
        Set(value As Int64)
            _dbID_PI_INSP_IMPORT = value
        End Set
    End Property

    <DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Nullable(Of Integer)
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(value As Nullable(Of Integer))
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property


    <DataMember()>
    Public Property dbProjectObjectId_DormeVelProjectObjects() As Nullable(Of Integer)
        Get
            Return _dbProjectObjectId_DormeVelProjectObjects
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectObjectId_DormeVelProjectObjects = value
        End Set
    End Property


    <DataMember()>
    Public Property dbRecordStatus() As String
        Get
            Return _dbRecordStatus
        End Get
        Set(value As String)
            _dbRecordStatus = value
        End Set
    End Property


    ''' <summary>
    ''' Reads from the inspectionData argument, not from Me, so the instance it is called on does
    ''' not matter.
    ''' </summary>
    Public Function SaveOrUpdateInspectionImportDetails(inspectionData As BLInspectionImportDetails) As Int64

        Dim inspectionId As Int64
        Try
            Dim BrareVio = New BrareVio()
            Dim inspectionDetailsToSave As New PI_INSP_IMPORT_DETAIL()

            inspectionDetailsToSave.ID = inspectionData.dbId
            inspectionDetailsToSave.ID_PI_INSP_IMPORT = inspectionData.dbID_PI_INSP_IMPORT
            inspectionDetailsToSave.AgendamentorId_DormeVelAgendamentor = inspectionData.dbAgendamentorId_DormeVelAgendamentor
            inspectionDetailsToSave.ProjectObjectId_DormeVelProjectObjects = inspectionData.dbProjectObjectId_DormeVelProjectObjects
            inspectionDetailsToSave.RecordStatus = inspectionData.dbRecordStatus

            ' The data layer's result becomes the return value. If anything above throws,
            ' inspectionId keeps its default of 0.
            inspectionId = (New DLInspectionImportDetails).SaveOrUpdate(inspectionDetailsToSave)

        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
        Return inspectionId
    End Function

    ''' <summary>
    ''' Returns True only when the id is positive and the data-layer delete does not throw. For
    ''' example, an id of 0 or -5 skips the call and returns False.
    ''' </summary>
    Public Function DeleteInspectionImportDetails(ID_PI_INSP_IMPORT As Int64) As Boolean
        Dim ret As Boolean
        Try
            If (ID_PI_INSP_IMPORT > 0) Then
                Dim DLInspectionImportDetails = New DLInspectionImportDetails()
                DLInspectionImportDetails.DeleteInspectionImportDetails(ID_PI_INSP_IMPORT)
                ret = True
            End If
        Catch ex As Exception
            ' A failed delete is only logged, and ret stays False.
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
        Return ret
    End Function


End Class
