''' <summary>
''' Encodes text in three stages: cryptData sums the character codes of both keys into one
''' multiplier, encryptWord writes each character code times that multiplier as decimal digits
''' separated by Chr(255), and asciiTransformation shifts each digit by a key value plus its
''' position, appending the key value last.
''' </summary>
Public Class Encrypt
    Public Shared Function cryptData(ByVal strText As String, ByVal strPrivateKey As String, _
                            ByVal strPublicKey As String, Optional encriptKey As String = "") As String
        Dim lngKeyVal As Double
        Dim strEncryptedString As String
        lngKeyVal = fKeyVal(strPrivateKey, strPublicKey)
        strEncryptedString = asciiTransformation(encryptWord(strText, lngKeyVal), encriptKey)
        cryptData = strEncryptedString
    End Function
    ''' <summary>
    ''' Order is ignored: "ab" plus "c" gives 97+98+99 = 294.
    ''' </summary>
    Private Shared Function fKeyVal(ByVal strPrivateKey As String, ByVal strPublicKey As String) As Double
        Dim lngTemp As Double
        For i = 1 To Len(strPrivateKey)
            lngTemp = lngTemp + Asc(Mid(strPrivateKey, i, 1))
        Next i
        For i = 1 To Len(strPublicKey)
            lngTemp = lngTemp + Asc(Mid(strPublicKey, i, 1))
        Next i
        fKeyVal = lngTemp
    End Function
    Private Shared Function encryptWord(ByVal strText As String, ByVal generalkey As Double) As String
        Dim lngTemp As String = ""
        Dim lngText As String
        For i = 1 To Len(strText)
            ' "A" (65) with 294 becomes the text "19110".
            lngText = Asc(Mid(strText, i, 1)) * generalkey
            lngTemp = lngTemp + lngText + Chr(255)
        Next i
        ' Drops the trailing separator; empty input stays empty.
        If Len(lngTemp) > 0 Then lngTemp = Mid(lngTemp, 1, Len(lngTemp) - 1)
        encryptWord = lngTemp
    End Function
    Private Shared Function asciiTransformation(ByVal encryptedString As String, Optional ByVal encryptKey As String = "") As String
        Dim encryptedOutput As String
        Dim xKeyVal As Integer
        encryptedOutput = ""
        If encryptKey = "" Then
            Randomize()
            ' Random shift 50 to 99, so output varies per call; otherwise only encryptKey's first
            ' character counts.
            xKeyVal = Int(50 * Rnd()) + 50
        Else
            xKeyVal = Asc(encryptKey)
        End If
        For i = 1 To Len(encryptedString)
            If Mid(encryptedString, i, 1) <> Chr(255) Then
                ' Digit "1" at position 1 with shift 60 gives Chr(62).
                encryptedOutput = encryptedOutput + Chr((Mid(encryptedString, i, 1) + xKeyVal + i) Mod 256)
            Else
                encryptedOutput = encryptedOutput + Chr(255)
            End If
        Next i
        asciiTransformation = encryptedOutput & Chr(xKeyVal)
    End Function
End Class
