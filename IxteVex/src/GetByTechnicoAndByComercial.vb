' Holds two filters that extend Filter with identical members: one for rep statuses and one for
' PEs. Each adds a pair of role flags and a single ID for selecting technico or comercial records.
' Each SetDefaultValues runs the base defaults first, then clears both flags and sets the ID to
' Integer.MaxValue.
Imports BralaVex
<Runtime.Serialization.DataContract()> _
Public Class RepStatusByTechnicoAndComericalFilter
    Inherits Filter
    Private _IsTechnico As Boolean
    Private _IsComerical As Boolean
    ''' <summary>
    ''' One ID serves both roles. Which role it refers to is carried only by IsTechnico and
    ''' IsComerical, and nothing here prevents both flags from being True.
    ''' </summary>
    Private _TechnicoIdOrComercialId As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Declared Overloads with the same signature as Filter.SetDefaultValues, so it hides the base
    ''' method rather than overriding it. A call made through a Filter-typed reference runs only the
    ''' base version and leaves the flags and ID untouched.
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
<Runtime.Serialization.DataContract()> _
Public Class PEsByTechnicoAndComericalFilter
    Inherits Filter
    Private _IsTechnico As Boolean
    Private _IsComerical As Boolean
    Private _TechnicoIdOrComercialId As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The same hiding rule applies here: call it through this type so the flags and ID are reset
    ''' along with the base fields.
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
