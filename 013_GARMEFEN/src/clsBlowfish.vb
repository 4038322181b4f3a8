Option Strict Off
Option Explicit On

Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Paddings
Imports Org.BouncyCastle.Crypto.Parameters

''' <summary>
''' Blowfish encryption of text with a text key (the cipher itself is BouncyCastle's). Each
''' character of text and key is one byte (Asc/Chr), and so is each character of the result,
''' unless it is written as hexadecimal. The last block is padded (PKCS#7), so a decrypted text is
''' the text that was encrypted, to the character.
''' </summary>
Public Class clsBlowfish

    ''' <summary>
    ''' The fourth argument that some callers pass is accepted and changes nothing: no code in the
    ''' program tells what it stood for.
    ''' </summary>
    Public Function EncryptString(ByVal Text As String, ByVal Key As String, Optional ByVal OutputInHex As Boolean = False, Optional ByVal Reserved As Integer = 0) As String
        Dim abytResult() As Byte = Crypt(True, ToBytes(Text), Key)
        If OutputInHex Then
            Return BitConverter.ToString(abytResult).Replace("-", "")
        Else
            Return FromBytes(abytResult)
        End If
    End Function

    Public Function DecryptString(ByVal Text As String, ByVal Key As String, Optional ByVal IsTextInHex As Boolean = False) As String
        ' No stored text (a password never set) decrypts to no text.
        If String.IsNullOrEmpty(Text) Then Return ""
        Dim abytText() As Byte
        If IsTextInHex Then
            ReDim abytText(Text.Length \ 2 - 1)
            For i As Integer = 0 To abytText.Length - 1
                abytText(i) = Convert.ToByte(Text.Substring(i * 2, 2), 16)
            Next
        Else
            abytText = ToBytes(Text)
        End If
        Return FromBytes(Crypt(False, abytText, Key))
    End Function

    Private Function Crypt(ByVal Encrypt As Boolean, ByVal Data() As Byte, ByVal Key As String) As Byte()
        Dim oCipher As New PaddedBufferedBlockCipher(New BlowfishEngine(), New Pkcs7Padding())
        oCipher.Init(Encrypt, New KeyParameter(ToBytes(Key)))
        Return oCipher.DoFinal(Data)
    End Function

    Private Function ToBytes(ByVal Text As String) As Byte()
        Dim abytText(Text.Length - 1) As Byte
        For i As Integer = 0 To Text.Length - 1
            abytText(i) = CByte(Asc(Text.Chars(i)) And &HFF)
        Next
        Return abytText
    End Function

    Private Function FromBytes(ByVal Data() As Byte) As String
        Dim sbText As New System.Text.StringBuilder(Data.Length)
        For Each bytChar As Byte In Data
            sbText.Append(Chr(bytChar))
        Next
        Return sbText.ToString()
    End Function

End Class
