' Groups a SQL command with a key id, email id and product id.
Imports System.Data.SqlClient

Public Class CallbackResult 

    Public Property SQLCommand As SqlCommand
    Public Property KeyId As Integer
    Public Property EmailId As String
    Public Property ProductId As Integer

End Class
