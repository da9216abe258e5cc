' Holds lookup values as plain data: LookupData is one entry with an ID, description, type and
' default-answer ID, and LookupDataList groups a list of such entries under its own ID,
' description and default-answer ID. Each property only reads or writes its backing field, with no
' checks or conversions.
Imports System.Runtime.Serialization

''' <summary>
''' Under this data contract only the members marked DataMember are serialized; the private backing
''' fields carry no attribute of their own.
''' </summary>
<DataContract()>
Public Class LookupData

#Region "Fields"
    Private _id As Long
    Private _description As String
    Private _type As String
    ''' <summary>
    ''' Being a Long, it reads 0 until a value is set.
    ''' </summary>
    Private _IdDefaultAnswer As Long
#End Region

#Region "Properties"

    <DataMember()>
    Public Property ID() As Long
        Get
            Return _id
        End Get
        Set(value As Long)
            _id = value
        End Set
    End Property

    <DataMember()>
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(value As String)
            _description = value
        End Set
    End Property
    <DataMember()>
    Public Property Type() As String
        Get
            Return _type
        End Get
        Set(value As String)
            _type = value
        End Set
    End Property
    <DataMember()>
    Public Property ID_DefaultAnswer() As Long
        Get
            Return _IdDefaultAnswer
        End Get
        Set(value As Long)
            _IdDefaultAnswer = value
        End Set
    End Property
#End Region

End Class

Public Class LookupDataList

#Region "Fields"
    Private _id As Long
    Private _description As String
    ''' <summary>
    ''' Not initialized here, so AnswerList returns Nothing until a caller assigns a list, and
    ''' entries cannot be added before then.
    ''' </summary>
    Private _answerList As List(Of LookupData)
    Private _IdDefaultAnswer As Long
#End Region

#Region "Properties"

    <DataMember()>
    Public Property ID() As Long
        Get
            Return _id
        End Get
        Set(value As Long)
            _id = value
        End Set
    End Property

    <DataMember()>
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(value As String)
            _description = value
        End Set
    End Property
    <DataMember()>
    Public Property AnswerList() As List(Of LookupData)
        Get
            Return _answerList
        End Get
        Set(value As List(Of LookupData))
            ' Keeps the caller's list reference itself, so later changes to that list show through
            ' this property.
            _answerList = value
        End Set
    End Property
    <DataMember()>
    Public Property ID_DefaultAnswer() As Long
        Get
            Return _IdDefaultAnswer
        End Get
        Set(value As Long)
            _IdDefaultAnswer = value
        End Set
    End Property
#End Region
End Class
