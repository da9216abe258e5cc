Imports System.ServiceModel.Web
Imports System.Runtime.Serialization
Imports System.Net
Imports WELMERIA.Utilities

''' <summary>
''' Application code for custom handling of webfault and fault exceptions. This class contains common methods used across the app.
''' </summary>
<DataContract()>
Public Class ExceptionContainer

    Private m_ErrorCode As String
    Private m_Message As String
    Private m_Description As String
    Private m_IsCustomException As Boolean
    Private m_ReferenceValue1 As Long
    Private m_ReferenceValue2 As Long

    <DataMember> _
    Public Property ErrorCode() As Long
        Get
            Return m_ErrorCode
        End Get
        Set(ByVal value As Long)
            m_ErrorCode = value
        End Set
    End Property

    <DataMember> _
    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property

    <DataMember> _
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property

    <DataMember> _
    Public Property IsCustomException() As Boolean
        Get
            Return m_IsCustomException
        End Get
        Set(ByVal value As Boolean)
            m_IsCustomException = value
        End Set
    End Property

    <DataMember> _
    Public Property ReferenceValue1() As Long
        Get
            Return m_ReferenceValue1
        End Get
        Set(ByVal value As Long)
            m_ReferenceValue1 = value
        End Set
    End Property

    <DataMember> _
    Public Property ReferenceValue2() As Long
        Get
            Return m_ReferenceValue2
        End Get
        Set(ByVal value As Long)
            m_ReferenceValue2 = value
        End Set
    End Property

    ''' <summary>
    ''' Fault exception to be thrown from business layer,
    ''' inside catch block, catching Exception as ex. ex and Function name should be passed as parameters.
    ''' </summary>
    Public Shared Function PIException(ByVal ex As Exception, ByVal FunctionName As String) As WebFaultException
        Logger.ErrorLog(ex)
        Dim objContainer As New ExceptionContainer
        Dim objException As New ExceptionContainer
        objContainer.Message = objException.BuildErrorMessage(ex)
        objContainer.Description = "Error " + FunctionName
        objContainer.IsCustomException = False
        Throw New WebFaultException(Of ExceptionContainer)(objContainer, HttpStatusCode.Accepted)
    End Function

    ''' <summary>
    ''' Fault exception to be thrown from business layer, Error message string and function name should be passed as parameters.
    ''' </summary>
    Public Shared Function PIException(ByVal Message As String, ByVal FunctionName As String) As WebFaultException
        Logger.TraceLog(Message, "")
        Dim objContainer As New ExceptionContainer()
        objContainer.Message = Message
        objContainer.Description = "Validation " + FunctionName
        objContainer.IsCustomException = True
        Throw New WebFaultException(Of ExceptionContainer)(objContainer, HttpStatusCode.Accepted)
    End Function

    ''' <summary>
    ''' Fault exception to be thrown from business layer,
    ''' error code (of type ErrorCode enum), error message and Function name should be passed as parameters.
    ''' </summary>
    Public Shared Function PIException(ByVal errorCode As ErrorCode.ErrorType, ByVal errorMessage As String, ByVal FunctionName As String) As WebFaultException
        Logger.TraceLog(errorMessage, "")
        Dim objContainer As New ExceptionContainer()
        objContainer.Message = errorMessage
        objContainer.Description = "Business Error " + FunctionName
        objContainer.ErrorCode = errorCode
        objContainer.IsCustomException = True
        Throw New WebFaultException(Of ExceptionContainer)(objContainer, HttpStatusCode.Accepted)
    End Function

    ''' <summary>
    ''' Fault exception to be thrown from business layer,
    ''' reference values, error code (of type ErrorCode enum), error message and Function name should be passed as parameters.
    ''' </summary>
    Public Shared Function PIException(referenceValue1 As Long, referenceValue2 As Long, ByVal errorCode As ErrorCode.ErrorType, ByVal errorMessage As String, ByVal FunctionName As String) As WebFaultException
        Logger.TraceLog(errorMessage, "")
        Dim objContainer As New ExceptionContainer()
        objContainer.ReferenceValue1 = referenceValue1
        objContainer.ReferenceValue2 = referenceValue2
        objContainer.Message = errorMessage
        objContainer.Description = "Business Error " + FunctionName
        objContainer.ErrorCode = errorCode
        objContainer.IsCustomException = True
        Throw New WebFaultException(Of ExceptionContainer)(objContainer, HttpStatusCode.Accepted)
    End Function

    Private Function BuildErrorMessage(ByVal ex As Exception) As String

        Dim errorMessage As String = String.Empty

        errorMessage = IIf(String.IsNullOrEmpty(errorMessage), ex.Message, errorMessage & " > " & ex.Message)

        If Not IsNothing(ex.InnerException) Then
            If Not String.IsNullOrEmpty(ex.InnerException.Message) Then
                errorMessage = BuildInnerExceptionMessages(ex, errorMessage)
            End If

        End If

        Return errorMessage

    End Function

    Private Function BuildInnerExceptionMessages(ByVal ex As Exception, ByVal errorMessage As String) As String
        If Not IsNothing(ex.InnerException) Then
            If Not String.IsNullOrEmpty(ex.InnerException.Message) Then
                errorMessage = errorMessage & ">" & ex.InnerException.Message
                errorMessage = BuildInnerExceptionMessages(ex.InnerException, errorMessage)
            End If
        End If
        Return errorMessage

    End Function

End Class
