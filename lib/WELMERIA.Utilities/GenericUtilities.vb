Imports System.Security.Cryptography

Namespace WELMERIA.Utilities

    Public NotInheritable Class GenericUtilities

        Private Const PasswordChars As String = "ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnpqrstuvwxyz23456789"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' A random password of the given length drawn from letters and digits (without the
        ''' look-alikes I, l, O, o, 0, 1), using a cryptographic random source.
        ''' </summary>
        Public Shared Function GeneratePassword(ByVal length As Integer) As String
            If length <= 0 Then Return String.Empty
            Dim bytes(length - 1) As Byte
            Using rng As New RNGCryptoServiceProvider()
                rng.GetBytes(bytes)
            End Using
            Dim result(length - 1) As Char
            For i As Integer = 0 To length - 1
                result(i) = PasswordChars(bytes(i) Mod PasswordChars.Length)
            Next
            Return New String(result)
        End Function

    End Class

End Namespace
