' Adds a Designation enum to the partial BLGetAgendamentor class, which inherits BLAgendamentor;
' the nested regions below hold no code.
Imports BralaVex
Imports PI.Connector
Imports TaskManager
Imports WELMERIA.Notifications
Imports IxteVex.Web.Business._All
Imports IxteVex.Web.Helper
Imports System.Web
Imports IxteVex.Web.Model
Imports IxteVex.ConfigurationHelper

Partial Public Class BLGetAgendamentor
    Inherits BLAgendamentor


    ''' <summary>
    ''' The members carry explicit values, so they stay 4 and 6 if members are added or reordered,
    ''' and no other number has a named member.
    ''' </summary>
    Public Enum Designation
        Technico = 4
        TechnicoCoordinator = 6
    End Enum

#Region "Schedules Projects"
#Region "Project Status"
#End Region

#Region "Schedule Project Status"
#End Region

#End Region
End Class
