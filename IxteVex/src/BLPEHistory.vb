' Holds one serialisable history entry, which is a status text and its date, tied to a history id
' and a PE id. getPEHistory builds a list of these entries from the rows returned by
' BralaVex.DLPEhistory.getPEHistory.
Imports System.Runtime.Serialization
Imports SHLOK.Utilities

<DataContract()>
Public Class BLPEhistory : Inherits BaseBusiness

    ''' <summary>
    ''' The ids start at Int32.MaxValue and the date at DateTime.MinValue until a setter or
    ''' getPEHistory assigns them.
    ''' </summary>
    Dim _PEHistoryId As Int32 = Int32.MaxValue
    <DataMember()>
    Public Property PEHistoryId() As Int32
        Get
            Return _PEHistoryId
        End Get
        Set(ByVal value As Int32)
            _PEHistoryId = value
        End Set
    End Property

    Dim _PEId As Int32 = Int32.MaxValue
    <DataMember()>
    Public Property PEId() As Int32
        Get
            Return _PEId
        End Get
        Set(ByVal value As Int32)
            _PEId = value
        End Set
    End Property

    Dim _PEStatusDate As DateTime = DateTime.MinValue
    <DataMember()>
    Public Property PEStatusDate() As DateTime
        Get
            Return _PEStatusDate
        End Get
        Set(ByVal value As DateTime)
            _PEStatusDate = value
        End Set
    End Property

    Dim _PEStatus As String
    <DataMember()>
    Public Property PEStatus() As String
        Get
            Return _PEStatus
        End Get
        Set(ByVal value As String)
            _PEStatus = value
        End Set
    End Property

    Public Shared Function getPEHistory(PEid As Integer) As List(Of BLPEhistory)

        ' ToList runs the query at once, so callers get a filled list rather than a deferred
        ' query. An empty source gives an empty list.
        Dim _list = (From a In BralaVex.DLPEhistory.getPEHistory(PEid)
                                 Select New BLPEhistory With {.PEId = a.PEId, .PEHistoryId = a.PEHistoryId,
                                                          .PEStatus = a.PEStatus, .PEStatusDate = CDate(a.PEStatusDate)}).ToList
        Return _list
    End Function
End Class
