Imports System.Runtime.Serialization
''' <summary>
''' Record for one object in an inspection merge. It is serialized through its public properties.
''' </summary>
<DataContract()>
Public Class MergeInspectionInfo

    Private _objectId As Long
    Private _scheduleId As Nullable(Of Integer)
    Private _assetNumber As String

    ''' <summary>
    ''' Id of the Objects
    ''' </summary>
    ''' <value>this value is set by different function</value>
    <DataMember()>
    Public Property ObjectId As Long
        Set(ByVal value As Long)
            _objectId = value
        End Set

        Get
            Return _objectId
        End Get
    End Property

    ''' <summary>
    ''' Id of the schedules
    ''' </summary>
    ''' <value>this value is set by different function</value>
    <DataMember()>
    Public Property ScheduleId As Nullable(Of Integer)
        Set(ByVal value As Nullable(Of Integer))
            ' A Nothing value is ignored and the stored schedule stays. Once set, ScheduleId can't
            ' be cleared back to Nothing through this property.
            If value.HasValue Then _scheduleId = value
        End Set

        Get
            Return _scheduleId
        End Get
    End Property

    <DataMember()>
    Public Property AssetNumber As String
        Set(ByVal value As String)
            _assetNumber = value
        End Set

        Get
            Return _assetNumber
        End Get
    End Property


End Class
