' Builds inspection checklists for a caller. GetQuestions reads active question rows of one
' service type, joined to their parent rows for a description. GetAnswers loads the child rows
' under one question and fills in any saved observation for a given schedule. ChecklistQuestions
' is the serializable shape GetQuestions returns. Neither method keeps state between calls.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()> Public Class ExecuteInspection
    Inherits BaseBusiness

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns active rows of Type "Q" for one service type, ordered by SortOrder; pChecklistId is
    ''' matched against ServiceTypeID_DormeVelMastServiceType.
    ''' </summary>
    Public Function GetQuestions(pChecklistId As Long) As List(Of ChecklistQuestions)
        Using db As New BrareVio()
        ' Levels is the same table joined on ParentId, so this is an inner join: a question whose
        ' ParentId matches no row is dropped from the result.
        Dim questionList = From questions In db.PI_ChecklistConfigurations
                        Join Levels In db.PI_ChecklistConfigurations On questions.ParentId Equals Levels.ID
                        Where questions.IsActive = True AndAlso questions.ServiceTypeID_DormeVelMastServiceType = pChecklistId AndAlso CStr(questions.Type) = "Q"
                        Order By questions.SortOrder
                        Select New ChecklistQuestions With {.ID = questions.ID, .Description = questions.Description, .ParentId = questions.ParentId, .ParentDesc = Levels.Description, .Type = questions.Type, .DefaultDesc = questions.DefaultDesc, .AlternateText = questions.Alert, .AlertimageUrl = questions.Alert_Image_Url}

        ' ToList runs the query while db is still open; returning the deferred query would
        ' enumerate it after the Using block has disposed the context.
        Return questionList.ToList()
        End Using
    End Function


    Public Function GetAnswers(pScheduleId As Long, pQuestionId As Long) As List(Of ChecklistAnswers)
        Dim answerSet = DLCheckListConfig.GetConfiqurationParentSet(0, pQuestionId)
        ' PI_TblMastType is read on every row for AnswerType, so each answer row must have that
        ' related record.
        Dim list = (From ANS In answerSet
                    Select New ChecklistAnswers With {.ID = ANS.ID, .Description = ANS.Description, .Type = ANS.Type, .ParentId = ANS.ParentId,
                    .AnswerType = ANS.PI_TblMastType.Type, .IsFreeText = ANS.IsFreeText, .AlternateText = ANS.AlternateText, .AlertimageUrl = ANS.Alert_Image_Url,
                    .ScaleID_PI_tblMastScale = ANS.ScaleID_PI_tblMastScale, .RiskFactorRequired = ANS.RiskFactorRequired, .DefaultDesc = ANS.DefaultDesc,
                    .IsMultiLineObservation = ANS.IsMultiLineObservation, .MoveTo = ANS.MoveTo}).ToList()

        For Each ans As ChecklistAnswers In list
            ' Only rows with a positive ID and Type "A" are looked up; other rows keep the default
            ' ExecutionDetailsId and Observation.
            If ans.ID > 0 AndAlso CStr(ans.Type) = "A" Then
                ' CInt narrows both Long IDs, so an ID above Int32.MaxValue (2147483647) throws an
                ' OverflowException here.
                Dim fetchedinfo = DLCheckListConfig.GetExecutionDetails(CInt(ans.ID), CInt(pScheduleId))
                Dim info = (From CED In fetchedinfo
                            Select New With {.ID = CED.ID, .Observations = CED.Observations}).FirstOrDefault()
                ' FirstOrDefault keeps only the first matching detail row and ignores the rest.
                ' With no rows it gives Nothing, and the answer is left unchanged.
                If Not IsNothing(info) Then
                    ans.ExecutionDetailsId = info.ID
                    ans.Observation = info.Observations
                End If
            End If

        Next ans
        ' The answers were updated in place inside the loop, so the list built above is returned
        ' as is.
        Return list
    End Function


End Class

''' <summary>
''' Holds plain data marked for serialization, with no logic of its own. GetQuestions fills Type
''' with "Q", AlternateText from the Alert column, and ParentDesc from the joined parent row's
''' Description.
''' </summary>
<DataContract()> Public Class ChecklistQuestions
    Inherits BaseBusiness

    <DataMemberAttribute()>
    Public Property ID() As Long
        Get
            Return m_ID
        End Get
        Set(value As Long)
            m_ID = value
        End Set
    End Property
    Private m_ID As Long
    <DataMemberAttribute()>
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property
    Private m_Description As String
    <DataMemberAttribute()>
    Public Property Type() As Char
        Get
            Return m_Type
        End Get
        Set(value As Char)
            m_Type = value
        End Set
    End Property
    Private m_Type As Char
    <DataMemberAttribute()>
    Public Property ParentId() As Long
        Get
            Return m_ParentId
        End Get
        Set(value As Long)
            m_ParentId = value
        End Set
    End Property
    Private m_ParentId As Long

    <DataMemberAttribute()>
    Public Property AlternateText() As String
        Get
            Return m_AlternateText
        End Get
        Set(value As String)
            m_AlternateText = value
        End Set
    End Property
    Private m_AlternateText As String

    <DataMemberAttribute()>
    Public Property ParentDesc() As String
        Get
            Return m_ParentDesc
        End Get
        Set(value As String)
            m_ParentDesc = value
        End Set
    End Property
    Private m_ParentDesc As String

    <DataMemberAttribute()>
    Public Property AlertimageUrl() As String
        Get
            Return m_AlertimageUrl
        End Get
        Set(value As String)
            m_AlertimageUrl = value
        End Set
    End Property
    Private m_AlertimageUrl As String

    <DataMemberAttribute()>
    Public Property DefaultDesc() As String
        Get
            Return m_DefaultDesc
        End Get
        Set(value As String)
            m_DefaultDesc = value
        End Set
    End Property
    Private m_DefaultDesc As String
End Class
