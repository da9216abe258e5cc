' Filters projects by technico or comercial, extending Filter with two role flags and one shared
' ID.
Imports BralaVex
<Runtime.Serialization.DataContract()> _
Public Class ProjectsByTechnicoAndComericalFilter
    Inherits Filter
    Private _IsTechnico As Boolean
    Private _IsComerical As Boolean
    Private _TechnicoIdOrComercialId As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Hides Filter.SetDefaultValues instead of overriding it. Only a call made through this type
    ''' also resets the flags to False and the ID to Integer.MaxValue.
    ''' </summary>
    Public Overloads Sub SetDefaultValues()
        MyBase.SetDefaultValues()
        IsTechnico = False
        IsComerical = False
        TechnicoIdOrComercialId = Integer.MaxValue
    End Sub
    <Runtime.Serialization.DataMember()> _
    Public Property IsTechnico As Boolean
        Get
            Return _IsTechnico
        End Get
        Set(ByVal value As Boolean)
            _IsTechnico = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property IsComerical As Boolean
        Get
            Return _IsComerical
        End Get
        Set(ByVal value As Boolean)
            _IsComerical = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property TechnicoIdOrComercialId As Integer
        Get
            Return _TechnicoIdOrComercialId
        End Get
        Set(ByVal value As Integer)
            _TechnicoIdOrComercialId = value
        End Set
    End Property
End Class
