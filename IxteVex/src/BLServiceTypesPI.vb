Imports System.Runtime.Serialization
Imports BralaVex
''' <summary>
''' Data-contract object that pairs a PI service type id with its description; only its two
''' DataMember properties are serialized.
''' </summary>
<DataContract()> _
Public Class BLServiceTypesPI
    Inherits BaseBusiness

    <DataMember()> _
    Public Property dbPIServiceTypeId() As Integer
        Get
            Return _dbPIServiceTypeId
        End Get
        Set(ByVal value As Integer)
            _dbPIServiceTypeId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbServiceTypeDescPI() As String
        Get
            Return _dbServiceTypeDescPI
        End Get
        Set(ByVal value As String)
            _dbServiceTypeDescPI = value
        End Set
    End Property


    ''' <summary>
    ''' Maps each row from DLServiceTypePI.GetAllServiceTypesPI, with Description going to
    ''' dbServiceTypeDescPI, and returns the list that ToList builds.
    ''' </summary>
    Public Shared Function GetAllServiceTypesPI() As List(Of BLServiceTypesPI)
        Return ( _
               From l_c In DLServiceTypePI.GetAllServiceTypesPI _
               Select New BLServiceTypesPI With { _
                                       .dbPIServiceTypeId = l_c.PIServiceTypeId, _
                                       .dbServiceTypeDescPI = l_c.Description _
                                     }
             ).ToList
    End Function

    ''' <summary>
    ''' Has no initializer, so the description stays Nothing until it is set or loaded.
    ''' </summary>
    Private _dbServiceTypeDescPI As String
    Private _dbPIServiceTypeId As Long
End Class
