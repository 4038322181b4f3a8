''' <summary>
''' Turns a string into a semicolon-separated list of numbers and back, with a clsBlowfish call
''' between each step and the text, using the key given to the constructor. Scramble passes the
''' value, the key, False and 10 to EncryptString. It then writes each character of the result as
''' its Asc code plus its zero-based position, so "AB" becomes "65;67". UnScramble splits on
''' semicolons and subtracts each position before calling DecryptString, so "65;67" turns back into
''' "AB". Null or empty input returns "" from either method without using clsBlowfish.
''' </summary>
Public Class CAsciiScrambler

    Private mstrKey As String

    Public Sub New(ByVal Key As String)

        mstrKey = Key

    End Sub

    Public Function Scramble(ByVal Value As String) As String

        Dim objBlowfish As New clsBlowfish

        If String.IsNullOrEmpty(Value) Then 'guard clause
            Scramble = ""
        Else
            Scramble = StringToASCStreamString(objBlowfish.EncryptString(Value, mstrKey, False, 10))
        End If

        objBlowfish = Nothing

    End Function

    Public Function UnScramble(ByVal Value As String) As String

        Dim objBlowfish As New clsBlowfish

        If String.IsNullOrEmpty(Value) Then 'guard clause
            UnScramble = ""
        Else
            UnScramble = objBlowfish.DecryptString(ASCStreamStringToString(Value), mstrKey, False)
        End If

        objBlowfish = Nothing

    End Function

    Private Function StringToASCStreamString(ByVal DataString As String) As String

        Dim lngCount As Long
        Dim intValue As Integer
        Dim strReturn As String = ""

        'Process byte by byte
        For lngCount = 0 To DataString.Length - 1

            'Get byte
            intValue = Asc(DataString.Substring(lngCount, 1))

            'Advance value
            intValue += lngCount

            'Store data
            strReturn = strReturn & intValue.ToString()

            'Append delimiter for all but last byte
            If lngCount <> DataString.Length - 1 Then
                strReturn = strReturn & ";"
            End If

        Next

        Return strReturn

    End Function

    Private Function ASCStreamStringToString(ByVal DataString As String) As String

        Dim strDelim() As String
        Dim lngCount As Long
        Dim lngOffSet As Long
        Dim strReturn As String = ""

        strDelim = DataString.Split(";")

        lngOffSet = 0

        'Process byte by byte
        For lngCount = strDelim.GetLowerBound(0) To strDelim.GetUpperBound(0)

            'Retrieve
            strReturn = strReturn & Chr(CDbl(strDelim(lngCount)) - lngOffSet)

            'increment offset
            lngOffSet += 1

        Next

        Return strReturn

    End Function

End Class
