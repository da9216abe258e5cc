Imports System.Runtime.Serialization
''' <summary>
''' Plain data carrier for the DataContract serializer: in this class only the members marked
''' DataMember, here the eleven properties, are written, and the backing fields travel through them
''' rather than directly.
''' </summary>
<DataContract()> Public Class InspectionInfo
    Inherits BaseBusiness

    ''' <summary>
    ''' Numeric fields start at 0 and string fields at Nothing, so an unset id reads as 0 rather
    ''' than as missing.
    ''' </summary>
    Private _scheduleId As Int32
    ''' <summary>
    ''' Entity and object ids are 64-bit while the other ids are 32-bit; keep each property type
    ''' matching its field.
    ''' </summary>
    Private _entityId As Int64
    Private _objectId As Int64
    Private _productId As Int32
    Private _checkListId As Int32
    ''' <summary>
    ''' Text fields accept any value, including Nothing or empty; no setter here checks or trims its
    ''' input.
    ''' </summary>
    Private _inspectionCode As String
    Private _entityName As String
    Private _objectName As String
    Private _product As String
    Private _checklist As String
    Private _inspectionStatusId As Int32

    ''' <summary>
    ''' The DataMember name defaults to the property name, so renaming a property changes the
    ''' serialized element name that the other side must match.
    ''' </summary>
    <DataMember()> _
    Public Property ScheduleId() As Int32
        Get
            Return _scheduleId
        End Get
        Set(ByVal value As Int32)
            _scheduleId = value
        End Set
    End Property


    <DataMember()> _
    Public Property EntityId() As Int64
        Get
            Return _entityId
        End Get
        Set(ByVal value As Int64)
            _entityId = value
        End Set
    End Property

    <DataMember()> _
    Public Property ObjectId() As Int64
        Get
            Return _objectId
        End Get
        Set(ByVal value As Int64)
            _objectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property ProductId() As Int32
        Get
            Return _productId
        End Get
        Set(ByVal value As Int32)
            _productId = value
        End Set
    End Property

    ''' <summary>
    ''' CheckListId pairs with the Checklist text below; each is set on its own, and nothing here
    ''' keeps the two consistent.
    ''' </summary>
    <DataMember()> _
    Public Property CheckListId() As Int32
        Get
            Return _checkListId
        End Get
        Set(ByVal value As Int32)
            _checkListId = value
        End Set
    End Property

    <DataMember()> _
    Public Property InspectionCode() As String
        Get
            Return _inspectionCode
        End Get
        Set(ByVal value As String)
            _inspectionCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property EntityName() As String
        Get
            Return _entityName
        End Get
        Set(ByVal value As String)
            _entityName = value
        End Set
    End Property

    <DataMember()> _
    Public Property ObjectName() As String
        Get
            Return _objectName
        End Get
        Set(ByVal value As String)
            _objectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property Product() As String
        Get
            Return _product
        End Get
        Set(ByVal value As String)
            _product = value
        End Set
    End Property

    <DataMember()> _
    Public Property Checklist() As String
        Get
            Return _checklist
        End Get
        Set(ByVal value As String)
            _checklist = value
        End Set
    End Property

    ''' <summary>
    ''' Status is stored as a bare number; this class holds no list of allowed values.
    ''' </summary>
    <DataMember()> _
    Public Property InspectionStatusId() As Int32
        Get
            Return _inspectionStatusId
        End Get
        Set(ByVal value As Int32)
            _inspectionStatusId = value
        End Set
    End Property

End Class
