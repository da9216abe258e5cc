' Serializable data contract for one row of a grid that creates several objects at once. Each row
' carries project, contact, schedule, inspection-distance, pricing and quantity fields.
' GetCreateMultipleObjects builds the grid's row list: when a project is given it starts from that
' project's existing objects, then it appends blank editable rows.
Imports System.Runtime.Serialization
Imports SHLOK.Utilities
Imports BralaVex

<DataContract()> _
<Serializable()> _
Partial Public Class BLCreateMultipleObjects : Inherits BaseBusiness

#Region "Properties"
    Public Sub New()
    End Sub
    <DataMember()> _
    Public Property ID() As Long

    <DataMember()> _
    Public Property ObjectID() As Long = 0

    <DataMember()> _
    Public Property ID_Establishment_InvoiceAddress() As Long = 0

    <DataMember()> _
    Public Property ContactID() As Long = 0

    <DataMember()> _
    Public Property ProjectObjectId() As Long = 0

    <DataMember()> _
    Public Property ProjectServiceId() As Long = 0

    <DataMember()> _
    Public Property ScheduleID() As Long = 0

    <DataMember()> _
    Public Property NaturazaID() As Nullable(Of Long)

    <DataMember()> _
    Public Property RequestTypeID() As Nullable(Of Long)

    <DataMember()> _
    Public Property InspDistWithQty() As Integer

    <DataMember()> _
    Public Property InspDistWithOutQty() As Integer

    <DataMember()> _
    Public Property ReInspDistWithQty() As Integer

    <DataMember()> _
    Public Property ReInspDistWithOutQty() As Integer

    <DataMember()> _
    Public Property Price() As Nullable(Of Decimal)

    <DataMember()> _
    Public Property VATPercent() As Nullable(Of Decimal)

    <DataMember()> _
    Public Property PriceWithVAT() As Nullable(Of Decimal)

    <DataMember()> _
    Public Property TotalQty() As Integer

    <DataMember()> _
    Public Property GenerateQty() As Integer


    <DataMember()> _
    Public Property ReadOnlyRow() As Boolean

    ''' <summary>
    ''' Defaults to True, so each instance, including the blank rows added below, is marked as part
    ''' of a multiple-object set unless a caller clears it.
    ''' </summary>
    <DataMember()> _
    Public Property IsMultipleObjects() As Boolean = True

    <DataMember()> _
    Public Property AssetNumber() As String

    <DataMember()> _
    Public Property dbSource() As String

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Returns existing rows first and new blank rows last. For example, a project with 3 existing
    ''' objects gives 8 rows. A pProjectId of 0 or less skips the lookup and gives just the 5 blank
    ''' rows.
    ''' </summary>
    Function GetCreateMultipleObjects(ByVal pProjectId As Long) As List(Of BLCreateMultipleObjects)
        Dim objCreateMultipleObjects As New List(Of BLCreateMultipleObjects)
        Dim obj As New BLCreateMultipleObjects
        If pProjectId > 0 Then
            objCreateMultipleObjects = GetExistingProjectObjects(pProjectId)
        End If

        ' The bounds 0 To 4 are inclusive, so exactly five blank rows are added on every call.
        For i As Integer = 0 To 4
            obj = New BLCreateMultipleObjects()
            ' Blank rows get zero pricing rather than Nothing, so the nullable price fields start
            ' with a value. The ID fields keep their declared defaults of 0.
            obj.Price = 0
            obj.VATPercent = 0
            obj.PriceWithVAT = 0
            objCreateMultipleObjects.Add(obj)
        Next

        Return objCreateMultipleObjects
    End Function
#End Region

End Class
