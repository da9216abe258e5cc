' Business-layer wrapper, serialized as a data contract, around DLEconomicActivity and its
' PI_TblMastEconomicActivity entity. Read methods run a data-layer query and project each row into
' a new BLEconomicActivity, copying Id, Description, TF, TG, TIT and TIM. Write methods go the
' other way, building an entity from the same six properties and passing it down. Every method
' returns the data layer's result without further checks, and the only state is the instance's own
' fields.
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq
Imports WELMERIA.Utilities
<DataContract()>
Public Class BLEconomicActivity

    Inherits BaseBusiness

#Region "Public Properties"

    ''' <summary>
    ''' Backing field is Long but dbId exposes it as Integer; a new instance reports 2147483647
    ''' until dbId is set, and InsertEconomicActivity sends that value if it never is.
    ''' </summary>
    Private _dbId As Long = Integer.MaxValue
    Private _dbDescription As String
    ''' <summary>
    ''' The four decimal fields start at 0 rather than Nothing on a new instance; the read methods
    ''' overwrite them with whatever the entity holds, which may be Nothing.
    ''' </summary>
    Private _dbTF As Nullable(Of Decimal) = 0
    Private _dbTG As Nullable(Of Decimal) = 0
    Private _dbTIT As Nullable(Of Decimal) = 0
    Private _dbTIM As Nullable(Of Decimal) = 0

    <DataMember()>
    Public Property dbId() As Integer
        Get
            Return _dbId
        End Get
        Set(ByVal value As Integer)
            _dbId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTF() As Nullable(Of Decimal)
        Get
            Return _dbTF
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbTF = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTG() As Nullable(Of Decimal)
        Get
            Return _dbTG
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbTG = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTIT() As Nullable(Of Decimal)
        Get
            Return _dbTIT
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbTIT = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTIM() As Nullable(Of Decimal)
        Get
            Return _dbTIM
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbTIM = value
        End Set
    End Property

#End Region

#Region "Data Methods"
    ''' <summary>
    ''' Each read method projects every row with the same six-field mapping, so a change to the
    ''' properties must be repeated in all three.
    ''' </summary>
    Public Function GetAllEconomicActivity() As List(Of BLEconomicActivity)
        Return _
            DLEconomicActivity.GetAllEconomicActivity.Select(
                Function(a) _
                    New BLEconomicActivity() _
                        With {.dbId = a.Id, .dbDescription = a.Description, .dbTF = a.TF, .dbTG = a.TG, .dbTIT = a.TIT,
                              .dbTIM = a.TIM}).ToList
    End Function

    ''' <summary>
    ''' Returns a list rather than one item; it is empty when the data layer finds no row for pId.
    ''' </summary>
    Public Function GetEconomicActivity(pId As Integer) As List(Of BLEconomicActivity)
        Return _
            DLEconomicActivity.GetEconomicActivity(pId).Select(
                Function(a) _
                    New BLEconomicActivity() _
                        With {.dbId = a.Id, .dbDescription = a.Description, .dbTF = a.TF, .dbTG = a.TG, .dbTIT = a.TIT,
                              .dbTIM = a.TIM}).ToList
    End Function

    ''' <summary>
    ''' Insert and update build the same entity from all six properties, Id included, and return the
    ''' data layer's Long unchanged.
    ''' </summary>
    Public Function InsertEconomicActivity(pEntity As BLEconomicActivity) As Long
        Return DLEconomicActivity.InsertEconomicActivity(New PI_TblMastEconomicActivity _
                                                             With {.Id = pEntity.dbId,
                                                                   .Description = pEntity.dbDescription,
                                                                   .TF = pEntity.dbTF,
                                                                   .TG = pEntity.dbTG,
                                                                   .TIT = pEntity.dbTIT,
                                                                   .TIM = pEntity.dbTIM})
    End Function

    Public Function UpdateEconomicActivity(pEntity As BLEconomicActivity) As Long
        Return DLEconomicActivity.UpdateEconomicActivity(New PI_TblMastEconomicActivity _
                                                             With {.Id = pEntity.dbId,
                                                                   .Description = pEntity.dbDescription,
                                                                   .TF = pEntity.dbTF,
                                                                   .TG = pEntity.dbTG,
                                                                   .TIT = pEntity.dbTIT,
                                                                   .TIM = pEntity.dbTIM})
    End Function

    Public Function DeleteEconomicActivity(pId As Integer) As Long
        Return DLEconomicActivity.DeleteEconomicActivity(pId)
    End Function

    ''' <summary>
    ''' Matching by pDescription is done by the data layer; this method only maps the rows it
    ''' returns.
    ''' </summary>
    Public Function FilterEconomicActivity(pDescription As String) As List(Of BLEconomicActivity)
        Return _
            DLEconomicActivity.FilterEconomicActivity(pDescription).Select(
                Function(a) _
                    New BLEconomicActivity() _
                        With {.dbId = a.Id, .dbDescription = a.Description, .dbTF = a.TF, .dbTG = a.TG, .dbTIT = a.TIT,
                              .dbTIM = a.TIM}).ToList
    End Function

    ''' <summary>
    ''' The parameter order is id before description, the reverse of the duplication checks in
    ''' BLEcnomicActivities; the result is passed through as returned.
    ''' </summary>
    Public Function CheckDuplicationEconomic(pID As Integer, pDescription As String) As Long
        Return DLEconomicActivity.CheckDuplicationEconomic(pID, pDescription)
    End Function
#End Region

End Class
