Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq.Expressions
Imports CH.Entities
Public Class CCValues

    Private _Type As Boolean?

    Public Property MaxValue As Long?
    Public Property ParentId As Long?
    Public Property Value As Long?

    Public Property Type As Boolean?
        Get
            Return _Type
        End Get
        Set(ByVal value As Boolean?)
            ' Nothing is kept as assigned; reads return Nothing until a value is set.
            _Type = value
        End Set
    End Property
End Class
