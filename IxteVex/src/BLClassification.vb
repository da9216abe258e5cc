Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLClassification
    Inherits BaseBusiness

    Private _dbClassificationId As Integer
    Private _dbDescription As String
    Private _dbOrderNo As Integer

#Region " Constructor "
    ''' <summary>
    ''' Fresh instances start with Integer.MaxValue in the id and order number rather than zero,
    ''' while the description stays Nothing; anything built through the object initializer in
    ''' GetClassificationList overwrites both values straight away.
    ''' </summary>
    Sub New()
        dbClassificationId = Integer.MaxValue
        dbOrderNo = Integer.MaxValue
    End Sub

#End Region

#Region "Properties"
    <DataMember()> Public Property dbClassificationId() As Integer
        Get
            Return _dbClassificationId
        End Get
        Set(ByVal value As Integer)
            _dbClassificationId = value
        End Set
    End Property
    <DataMember()> Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()> Public Property dbOrderNo() As Integer
        Get
            Return _dbOrderNo
        End Get
        Set(ByVal value As Integer)
            _dbOrderNo = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Uses no state of the instance it is called on; it only reshapes what the data layer returns.
    ''' </summary>
    Public Function GetClassificationList() As List(Of BLClassification)
        Dim iqECls As IQueryable(Of DormeVelMastClassification) = DLClassification.GetClassificationList()
        ' Each classification entity becomes a new BLClassification carrying its id, description
        ' and order number, and ToList runs the query at once, so the caller gets a fully loaded
        ' list.
        Return (From ent As DormeVelMastClassification In iqECls Select New BLClassification() With {.dbClassificationId = ent.ClassificationId, .dbDescription = ent.Description, .dbOrderNo = ent.OrderNo}).ToList()
    End Function

End Class
