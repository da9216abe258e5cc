Imports System.Runtime.Serialization

''' <summary>
''' A data contract that carries one row of a custom report. It pairs an id with a description for
''' the service, parameter, project object, zone and element, and adds an observation, images and a
''' flag. Only members marked DataMember are serialized.
''' </summary>
<DataContract()> Public Class CustomReport

    ''' <summary>
    ''' Integer ids are not nullable, so an unset id serializes as 0.
    ''' </summary>
    Private _ServiceID As Integer
    <DataMember()> Public Property ServiceID As Integer
        Get
            Return _ServiceID
        End Get
        Set(ByVal value As Integer)
            _ServiceID = value
        End Set
    End Property

    Private _ServiceDescription As String
    <DataMember()> Public Property ServiceDescription As String
        Get
            Return _ServiceDescription
        End Get
        Set(ByVal value As String)
            _ServiceDescription = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only nullable id in the class, so a row with no parameter can carry Nothing
    ''' instead of 0.
    ''' </summary>
    Private _ParameterID As Nullable(Of Integer)
    <DataMember()> Public Property ParameterID As Nullable(Of Integer)
        Get
            Return _ParameterID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ParameterID = value
        End Set
    End Property

    Private _ParameterDescription As String
    <DataMember()> Public Property ParameterDescription As String
        Get
            Return _ParameterDescription
        End Get
        Set(ByVal value As String)
            _ParameterDescription = value
        End Set
    End Property

    Private _ProjectObjectID As Integer
    <DataMember()> Public Property ProjectObjectID As Integer
        Get
            Return _ProjectObjectID
        End Get
        Set(ByVal value As Integer)
            _ProjectObjectID = value
        End Set
    End Property

    Private _ProjectObjectDescription As String
    <DataMember()> Public Property ProjectObjectDescription As String
        Get
            Return _ProjectObjectDescription
        End Get
        Set(ByVal value As String)
            _ProjectObjectDescription = value
        End Set
    End Property

    Private _ZonaId As Integer
    <DataMember()> Public Property ZonaId As Integer
        Get
            Return _ZonaId
        End Get
        Set(ByVal value As Integer)
            _ZonaId = value
        End Set
    End Property

    Private _ZonaDescription As String
    <DataMember()> Public Property ZonaDescription As String
        Get
            Return _ZonaDescription
        End Get
        Set(ByVal value As String)
            _ZonaDescription = value
        End Set
    End Property

    Private _ElementID As Integer
    <DataMember()> Public Property ElementID As Integer
        Get
            Return _ElementID
        End Get
        Set(ByVal value As Integer)
            _ElementID = value
        End Set
    End Property

    Private _ElementDescription As String
    <DataMember()> Public Property ElementDescription As String
        Get
            Return _ElementDescription
        End Get
        Set(ByVal value As String)
            _ElementDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Free text about how the service was executed; it stays Nothing until it is assigned.
    ''' </summary>
    Private _ServiceExecutionObservation As String
    <DataMember()> Public Property ServiceExecutionObservation As String
        Get
            Return _ServiceExecutionObservation
        End Get
        Set(ByVal value As String)
            _ServiceExecutionObservation = value
        End Set
    End Property

    ''' <summary>
    ''' Images is held as one String rather than a collection, so it travels as a single serialized
    ''' value.
    ''' </summary>
    Private _Images As String
    <DataMember()> Public Property Images As String
        Get
            Return _Images
        End Get
        Set(ByVal value As String)
            _Images = value
        End Set
    End Property

    ''' <summary>
    ''' An unset flag serializes as False, since it is a plain Boolean.
    ''' </summary>
    Private _ANC As Boolean
    <DataMember()> Public Property ANC As Boolean
        Get
            Return _ANC
        End Get
        Set(ByVal value As Boolean)
            _ANC = value
        End Set
    End Property


End Class
