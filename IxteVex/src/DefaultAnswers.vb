Imports System.Data.OleDb
Imports System.Runtime.Serialization

''' <summary>
''' One default answer from a client batch: who gave it, for which schedule, where, and optionally
''' which asset.
''' </summary>
<DataContractAttribute()> _
Public Class DefaultAnswers

#Region "Private Data Members"
    ''' <summary>
    ''' Backing fields, one per serialized property; the properties add no checks, so any value,
    ''' including Nothing strings, passes straight through.
    ''' </summary>
    Private _answerId As Long
    Private _observation As String
    Private _userId As Integer
    Private _scheduleId As Integer
    Private _longitude As String
    Private _lattitude As String
    ''' <summary>
    ''' Nullable so a client can omit the asset; SaveDefaultAnswers treats Nothing the same as a
    ''' zero or negative id.
    ''' </summary>
    Private _inspectionAssetId As System.Nullable(Of Long)
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' DataMember on each property puts it in the data contract, so the serializer exposes the
    ''' property names rather than the field names.
    ''' </summary>
    <DataMember()> _
    Public Property AnswerID() As Long
        Get
            Return Me._answerId
        End Get
        Set(ByVal value As Long)
            Me._answerId = value
        End Set
    End Property
    <DataMember()> _
Public Property Observation() As String
        Get
            Return Me._observation
        End Get
        Set(ByVal value As String)
            Me._observation = value
        End Set
    End Property

    <DataMember()> _
    Public Property UserId() As Integer
        Get
            Return Me._userId
        End Get
        Set(ByVal value As Integer)
            Me._userId = value
        End Set
    End Property

    <DataMember()> _
    Public Property ScheduleId() As Integer
        Get
            Return Me._scheduleId
        End Get
        Set(ByVal value As Integer)
            Me._scheduleId = value
        End Set
    End Property
    <DataMember()> _
    Public Property Longitude As String
        Get
            Return Me._longitude
        End Get
        Set(ByVal value As String)
            Me._longitude = value
        End Set
    End Property
    <DataMember()> _
    Public Property Lattitude As String
        Get
            Return Me._lattitude
        End Get
        Set(ByVal value As String)
            Me._lattitude = value
        End Set
    End Property
   
    <DataMember()> _
    Public Property InspectionAssetId As System.Nullable(Of Long)
        Get
            Return Me._inspectionAssetId
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            Me._inspectionAssetId = value
        End Set
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Stores each answer as a checklist execution. Reads only the list, not this instance's
    ''' fields. An empty list stores nothing and returns True.
    ''' </summary>
    Public Function SaveDefaultAnswers(lstOfDefaultAnswers As List(Of DefaultAnswers)) As Boolean
        ' Declared outside the Try so the Catch can name the answer being saved; it stays Nothing
        ' if the failure comes before the first item, such as when the list itself is Nothing.
        Dim currentAnswer As DefaultAnswers = Nothing
        Try
            For Each DefaultAnswer As DefaultAnswers In lstOfDefaultAnswers
                ' Set before any work on the item, so a failure inside SaveExecution is logged
                ' against this answer and not the previous one.
                currentAnswer = DefaultAnswer
                ' A new BLCheckListExecution is created for each answer, so nothing carries over
                ' between iterations.
                Dim BL As New BLCheckListExecution
                ' A Nothing asset id makes this comparison Nothing, which If treats as False. So
                ' missing, zero and negative ids all take the branch that passes 0.
                If DefaultAnswer.InspectionAssetId > 0 Then
                    ' Only the schedule, user, answer id, observation, coordinates and asset id
                    ' come from the answer; the other arguments are fixed zeros or empty strings.
                    BL.SaveExecution(DefaultAnswer.ScheduleId, DefaultAnswer.UserId, DefaultAnswer.AnswerID, 0.0, DefaultAnswer.Observation, 0, "", 0, 0, "", DefaultAnswer.Longitude, DefaultAnswer.Lattitude, 0, 0, 0, String.Empty, DefaultAnswer.InspectionAssetId)
                Else
                    ' Same call as the branch above, except that 0 goes in the last argument in
                    ' place of the asset id.
                    BL.SaveExecution(DefaultAnswer.ScheduleId, DefaultAnswer.UserId, DefaultAnswer.AnswerID, 0.0, DefaultAnswer.Observation, 0, "", 0, 0, "", DefaultAnswer.Longitude, DefaultAnswer.Lattitude, 0, 0, 0, "", 0)

                End If

            Next
            ' Reached only when every answer was saved without an exception.
            Return True
        Catch ex As Exception
            ' This method does not undo answers saved before the failure, so a False result can
            ' mean the list was partly stored.
            If currentAnswer IsNot Nothing Then
                Logger.ErrorLog("SaveDefaultAnswers failed for AnswerID " & currentAnswer.AnswerID & ", ScheduleId " & currentAnswer.ScheduleId & ", UserId " & currentAnswer.UserId, ex.ToString())
            Else
                Logger.ErrorLog(ex)
            End If
            ' The exception is not rethrown; callers see only False and must read the log for the
            ' cause.
            Return False
        End Try
    End Function
#End Region

End Class
