' Maps a single non-null text column of up to 16 characters from a result row into one property
' whose setter assigns only on change.
Imports System.Data.Linq.Mapping

Public Class prcBackupAndRestoreResult

    Private _Column1 As String

    Public Sub New()
        MyBase.New()
    End Sub


    <Column(Storage:="_Column1", DbType:="VarChar(16) NOT NULL", CanBeNull:=False)> _
    Public Property Column1() As String
        Get
            Return Me._Column1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Column1, value) = False) Then
                Me._Column1 = value
            End If
        End Set
    End Property

End Class
