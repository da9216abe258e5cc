' Carries an entity id, an optional merge date, and an optional region id and region name as a
' serializable data contract. Each property only stores and returns its own backing field, with no
' checks or shared state.
Imports System.Runtime.Serialization

<DataContract()>
Public Class MergeInspectionMails
    ''' <summary>
    ''' These backing fields carry no DataMember attribute, so only the properties below are
    ''' serialized.
    ''' </summary>
    Private _entityId As Long
    Private _mergeDate As Nullable(Of Date)
    Private _regionId As Nullable(Of Integer)
    Private _region As String



    ''' <summary>
    ''' Id of the Entity
    ''' </summary>
    ''' <value>this value is set by different function</value>
    <DataMember()>
    Public Property EntityId As Long
        Set(ByVal value As Long)
            _entityId = value
        End Set

        Get
            Return _entityId
        End Get
    End Property

    <DataMember()>
    Public Property MergeDate As Nullable(Of Date)
        Set(ByVal value As Nullable(Of Date))
            ' Assigning Nothing clears the stored date, so a later read returns a value whose
            ' HasValue is False.
            _mergeDate = value
        End Set

        Get
            Return _mergeDate
        End Get
    End Property

    <DataMember()>
    Public Property RegionId As Nullable(Of Integer)
        Set(ByVal value As Nullable(Of Integer))
            _regionId = value
        End Set

        Get
            Return _regionId
        End Get
    End Property

    <DataMember()>
    Public Property Region As String
        Set(ByVal value As String)
            _region = value
        End Set

        Get
            Return _region
        End Get
    End Property

End Class
