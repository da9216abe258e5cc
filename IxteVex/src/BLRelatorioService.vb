' Wraps the data layer's rows of sub-template services for a report template in serializable
' business objects. Each public property is a data-contract member backed by a private field. The
' single shared query copies the three ids from each row and marks every result as checked.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract> _
Public Class BLRelatorioService
    Inherits BaseBusiness

    ''' <summary>
    ''' Integer fields start at Integer.MaxValue instead of zero, so an instance whose id was never
    ''' assigned carries MaxValue. The other two id fields use the same default.
    ''' </summary>
    Private _dbRelatorioSubTemplateServiceId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbRelatorioSubTemplateServiceId() As Integer
        Get
            Return _dbRelatorioSubTemplateServiceId
        End Get
        Set
            _dbRelatorioSubTemplateServiceId = Value
        End Set
    End Property
    Private _dbRelatorioSubTemplateId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbRelatorioSubTemplateId() As Integer
        Get
            Return _dbRelatorioSubTemplateId
        End Get
        Set
            _dbRelatorioSubTemplateId = Value
        End Set
    End Property
    Private _dbSubTemplateServiceId As Integer = Integer.MaxValue
    <DataMember> _
    Public Property dbSubTemplateServiceId() As Integer
        Get
            Return _dbSubTemplateServiceId
        End Get
        Set
            _dbSubTemplateServiceId = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False. The shared query below is the only place shown that sets it, and it
    ''' always sets True.
    ''' </summary>
    Private _dbIsChecked As Boolean
    <DataMember> _
    Public Property dbIsChecked() As Boolean
        Get
            Return _dbIsChecked
        End Get
        Set
            _dbIsChecked = Value
        End Set
    End Property

    Public Shared Function GetRelatorioTemplateService(ByVal pRelatorioTemplateId As Long) As List(Of BLRelatorioService)

        ' One instance is built per data-layer row and every one is flagged checked. ToList means
        ' an empty result yields an empty list, not Nothing.
        Dim result = (From a In DLRelatorioService.GetRelatorioTemplateService(pRelatorioTemplateId)
                      Select New BLRelatorioService With
                          {
                           .dbRelatorioSubTemplateId = a.RelatorioSubTemplateId,
                           .dbRelatorioSubTemplateServiceId = a.RelatorioSubTemplateServiceId,
                           .dbSubTemplateServiceId = a.SubTemplateServiceId,
                            .dbIsChecked = True
                          }).ToList()

        Return result

    End Function
End Class
