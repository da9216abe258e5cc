' Manages PI_AdHocExecution rows and the DormeVelAgendamentor rows that own them, through LINQ to
' SQL. Lookups filter the ordered Getdata query, and updates keep the stored creation fields and
' owner. Deletes cascade by hand. The images of an execution are removed through DLAdHocExeImage,
' which submits on its own context, before the execution itself. Deleting an agendamentor first
' removes every execution it owns.
Imports System.Data.Linq

Public Class DLAdHocExecution
    Inherits BaseData


    ''' <summary>
    ''' Deferred query; the context stays alive with it and nothing runs against the database until
    ''' enumeration.
    ''' </summary>
    Public Shared Function Getdata() As IQueryable(Of PI_AdHocExecution)
        Dim m_dataContext As New BrareVio()
        Return From c In m_dataContext.PI_AdHocExecutions Order By c.ID
    End Function

    Public Shared Function GetAgendamentorExecution(ByVal pAgendamentorId As Long) As IQueryable(Of PI_AdHocExecution)
        Dim m_dataContext As New BrareVio()
        Return From a In Getdata() Where a.AgendamentorId_DormeVelAgendamentor = pAgendamentorId

    End Function
    Public Shared Function GetAdHocExecution(ByVal pAdHocExecutionId As Long) As IQueryable(Of PI_AdHocExecution)
        Dim m_dataContext As New BrareVio()
        Return From c In Getdata() Where c.ID = pAdHocExecutionId

    End Function

    Public Shared Function InsertAdHocExecution(ByVal p_AdHocProperty As PI_AdHocExecution) As Long

        Dim m_dataContext As New BrareVio()
        m_dataContext.PI_AdHocExecutions.InsertOnSubmit(p_AdHocProperty)
        m_dataContext.SubmitChanges()
        Return p_AdHocProperty.ID
    End Function

    Public Shared Function UpdateAdHocExecution(ByVal p_AdHocProperty As PI_AdHocExecution) As Long

        Dim m_dataContext As New BrareVio()
        ' A missing ID gives Nothing here, so the next line throws NullReferenceException.
        Dim objAdHocProperty = GetAdHocExecution(p_AdHocProperty.ID).FirstOrDefault()
        ' CreatedDate, owner and CreatedUserId always come from the stored row, so values the
        ' caller sets in them are ignored.
        p_AdHocProperty.CreatedDate = objAdHocProperty.CreatedDate
        p_AdHocProperty.AgendamentorId_DormeVelAgendamentor = objAdHocProperty.AgendamentorId_DormeVelAgendamentor
        p_AdHocProperty.CreatedUserId = objAdHocProperty.CreatedUserId
        ' With the stored row as original, SubmitChanges writes only the columns whose values
        ' differ.
        m_dataContext.PI_AdHocExecutions.Attach(p_AdHocProperty, objAdHocProperty)
        m_dataContext.SubmitChanges()
        Return p_AdHocProperty.ID
    End Function
    'delete one ad hoc execution
    Public Shared Function DeleteAdHocExecution(ByVal p_AdHocExecutionId As Long) As Boolean

        Dim m_dataContext As New BrareVio()
        Dim objAdHocProperty = (From a In m_dataContext.PI_AdHocExecutions Where a.ID = p_AdHocExecutionId).FirstOrDefault()
        ' Images are deleted and submitted first, so none still reference this execution through
        ' ID_PI_AdHocExecution when it is removed.
        DLAdHocExeImage.DeleteAdHocExecutionImage(0, p_AdHocExecutionId)
        m_dataContext.PI_AdHocExecutions.DeleteOnSubmit(objAdHocProperty)
        m_dataContext.SubmitChanges()
        Return True
    End Function
    'delete all the executions with AgendamentorId
    Public Shared Function DeleteAgendamentor(ByVal pAgendamentorId As Long) As Boolean
        Dim m_dataContext As New BrareVio()
        Dim objAgendamentor As New DormeVelAgendamentor
        ' SingleOrDefault throws if more than one row matches the ID.
        objAgendamentor = (From a In m_dataContext.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorId).SingleOrDefault()
        Dim objAdHocProperty = From a In m_dataContext.PI_AdHocExecutions Where a.AgendamentorId_DormeVelAgendamentor = pAgendamentorId
        ' Enumerating runs the query. Each execution loses its images in a separate submit, while
        ' all the executions and the agendamentor are removed by the single SubmitChanges below.
        For Each _adHocExecution In objAdHocProperty
            DLAdHocExeImage.DeleteAdHocExecutionImage(0, _adHocExecution.ID)
            m_dataContext.PI_AdHocExecutions.DeleteOnSubmit(_adHocExecution)
        Next
        m_dataContext.DormeVelAgendamentors.DeleteOnSubmit(objAgendamentor)
        m_dataContext.SubmitChanges()

    End Function
    Public Shared Sub InsertAdHocReportGeneration(ByVal AgendamentorID As Long, ByVal TemplateId As Long, ByVal TemplateVersionId As Long, Optional ByVal ID As Long = 0)
        Dim m_dataContext As New BrareVio()
        Dim objAdHocGeneration As New PI_AdHocReportGeneration()
        ' Only a positive ID stamps ModifiedDate with GetCurrentDateTime.
        If ID > 0 Then
            objAdHocGeneration.ModifiedDate = GetCurrentDateTime()
        End If


    End Sub

    Public Shared Function GetAdHocStatus() As List(Of PI_AdHocStatus)
        Dim m_dataContext As New BrareVio()
        Return (From c In m_dataContext.PI_AdHocStatus).ToList()
    End Function

End Class
