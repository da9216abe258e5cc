Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex

''' <summary>
''' Only the members marked DataMember are serialized when an instance crosses a DataContract
''' boundary. Each property is a plain get/set over its own private field, and nothing is validated.
''' </summary>
<DataContract()>
Public Class BLAnnualConsultantReport
    Inherits BaseBusiness

#Region " Public Properties "

    Private _articlesId As Long = 0
    <DataMember()>
    Public Property ArticlesID() As Long
        Get
            Return _articlesId
        End Get
        Set(ByVal value As Long)
            _articlesId = value
        End Set
    End Property

    ''' <summary>
    ''' Articles starts as String.Empty rather than Nothing, so an instance that was never set still
    ''' serializes an empty string.
    ''' </summary>
    Private _articles As String = String.Empty
    <DataMember()>
    Public Property Articles() As String
        Get
            Return _articles
        End Get
        Set(ByVal value As String)
            _articles = value
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced, so any Integer is stored as given, 0 or 13 included.
    ''' </summary>
    Private _monthValue As Integer = 0
    <DataMember()>
    Public Property MonthValue() As Integer
        Get
            Return _monthValue
        End Get
        Set(ByVal value As Integer)
            _monthValue = value
        End Set
    End Property

    Private _total As Long = 0
    <DataMember()>
    Public Property Total() As Long
        Get
            Return _total
        End Get
        Set(ByVal value As Long)
            _total = value
        End Set
    End Property

#End Region

End Class
