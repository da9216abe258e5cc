' A standalone filter, not derived from Filter, that holds client, project, rep-status and
' technico IDs as a serializable data contract. SetDefaultValues sets all four IDs to
' Integer.MaxValue.
Imports BralaVex
<Runtime.Serialization.DataContract()> _
Public Class RepStatusByTechnicoFilter
    Private _ClientId As Integer
    Private _ProjectId As Integer
    Private _RepStatusId As Integer
    Private _TechnicoId As Integer
    ''' <summary>
    ''' Leaves all four IDs at 0 until SetDefaultValues is called, so a caller that skips that call
    ''' sends zeros instead of Integer.MaxValue.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub SetDefaultValues()
        ClientId = Integer.MaxValue
        ProjectId = Integer.MaxValue
        RepStatusId = Integer.MaxValue
        TechnicoId = Integer.MaxValue
    End Sub
    <Runtime.Serialization.DataMember()> _
    Public Property ClientId As Integer
        Get
            Return _ClientId
        End Get
        Set(ByVal value As Integer)
            _ClientId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectId As Integer
        Get
            Return _ProjectId
        End Get
        Set(ByVal value As Integer)
            _ProjectId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property RepStatusId As Integer
        Get
            Return _RepStatusId
        End Get
        Set(ByVal value As Integer)
            _RepStatusId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property TechnicoId As Integer
        Get
            Return _TechnicoId
        End Get
        Set(ByVal value As Integer)
            _TechnicoId = value
        End Set
    End Property
End Class
