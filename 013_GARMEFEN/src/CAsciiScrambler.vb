' Encrypts a string with clsBlowfish under the key given to the constructor and writes the result
' as semicolon-separated decimal numbers, and reverses that to get the original text back.
' Scramble encrypts first and then encodes each character of the ciphertext as its character code
' plus its position. UnScramble removes those position offsets and then decrypts with the same
' key. Text scrambled with one key only unscrambles correctly with that same key.
Option Strict Off
Option Explicit On 

Public Class CAsciiScrambler

    Private mstrKey As String
    Public Sub New(ByVal Key As String)
        mstrKey = Key
    End Sub
    Public Function Scramble(ByVal Value As String) As String

        Dim moBF As New clsBlowfish

        ' An empty or Nothing input returns "" and skips encryption entirely.
        If String.IsNullOrEmpty(Value) Then
            Scramble = ""
        Else
            Scramble = StringToASCStreamString(moBF.EncryptString(Value, mstrKey, False, 10))
        End If

        moBF = Nothing

    End Function
    Public Function UnScramble(ByVal Value As String) As String

        Dim moBF As New clsBlowfish

        If String.IsNullOrEmpty(Value) Then
            UnScramble = ""
        Else
            UnScramble = moBF.DecryptString(ASCStreamStringToString(Value), mstrKey, False)
        End If


        moBF = Nothing

    End Function
    Private Function StringToASCStreamString(ByVal DataString As String) As String

        Dim iNext As Integer

        Dim iLoop As Long

        For iLoop = 0 To DataString.Length - 1

            iNext = Asc(DataString.Substring(iLoop, 1))
            ' Adding the zero-based position means that repeated characters give different
            ' numbers; for example "AB" becomes 65+0 and 66+1, which is "65;67".
            iNext = iNext + iLoop
            StringToASCStreamString = StringToASCStreamString & iNext.ToString

            If iLoop <> DataString.Length - 1 Then StringToASCStreamString = StringToASCStreamString & ";"

        Next iLoop

    End Function
    Private Function ASCStreamStringToString(ByVal DataString As String) As String

        Dim moSplit As String = DataString
        Dim mlLoop As Long
        Dim mlOffset As Long
        Dim vaValues() As String

        vaValues = moSplit.Split(CChar(";"))
        mlOffset = 0

        For mlLoop = vaValues.GetLowerBound(0) To vaValues.GetUpperBound(0)

            ' Subtracts the element's index to undo the offset, so "65;67" gives 65-0 and 67-1,
            ' which is "AB"; every element must be numeric or Chr fails.
            ASCStreamStringToString = ASCStreamStringToString & Chr(vaValues(CInt(mlLoop)) - mlOffset)
            mlOffset = mlOffset + 1

        Next mlLoop
    End Function
End Class
