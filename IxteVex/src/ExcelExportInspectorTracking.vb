' Holds one inspector-tracking row for a spreadsheet export: inspector name, last logged date,
' inspection code and address. Each is a plain String pass-through with no checks.
Imports System.Runtime.Serialization

Public Class ExcelExportInspectorTracking
    Private _InspectorName As String
    <DataMember()>
    Public Property InspectorName As String
        Get
            Return _InspectorName
        End Get
        Set(value As String)
            _InspectorName = value
        End Set
    End Property
    ''' <summary>
    ''' A string, so the logged date appears in whatever format the caller produced and is never
    ''' parsed here.
    ''' </summary>
    Private _LastLoggedDate As String
    <DataMember()>
    Public Property LastLoggedDate As String
        Get
            Return _LastLoggedDate
        End Get
        Set(value As String)
            _LastLoggedDate = value
        End Set
    End Property
    Private _InspectionCode As String
    <DataMember()>
    Public Property InspectionCode As String
        Get
            Return _InspectionCode
        End Get
        Set(value As String)
            _InspectionCode = value
        End Set
    End Property
    Private _strAddress As String
    <DataMember()>
    Public Property strAddress As String
        Get
            Return _strAddress
        End Get
        Set(value As String)
            _strAddress = value
        End Set
    End Property
End Class
