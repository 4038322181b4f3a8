Option Explicit On
Option Strict On
Imports System
Imports Evdavia.NET.Functions

''**************************************************************************
''' <summary>
''' This class is used for encrypting string variables to ASCII values.
''' </summary>
''***************************************************************************
Public Class CAsciiScrambler
    '**
    '* Store the key that the class uses...
    '**
    Private mstrKey As String

    ''**************************************************************************
    ''' <summary>
    ''' Class constructor.
    ''' Lets the user specify a single alphanumeric string to act as a 
    ''' "private key" for all of the "scrambling". The key needs to be 
    ''' remembered for unencrypting the data later.
    ''' </summary>
    ''***************************************************************************
    Public Sub New(ByVal Key As String)
        ' The same key must be given to the instance that later unscrambles the text; no check
        ' is made here for a null or empty key.
        mstrKey = Key
    End Sub

    ''***************************************************************************
    ''' <summary>
    ''' Scrambles the data using our simple key, and returns the result.
    ''' </summary>
    ''' <param name="Value">The value to encrypt</param>
    ''' <remarks>Encryption of the data is done using the Blowfish implementation.
    ''' This subroutine then uses the encrypted value and converts the text to
    ''' ascii numbers.
    ''' </remarks>
    ''****************************************************************************
    Public Function Scramble(ByVal Value As String) As String

        Dim objBlowFish As clsBlowfish
        Dim strResult As String

        '**
        '* Create a new instance of the blowfish encryption class.
        '**
        objBlowFish = New clsBlowfish

        ' Null and empty input both return "" without encrypting anything.
        If String.IsNullOrEmpty(Value) Then
            Return ""
        End If

        '**
        '* Use the blowfish algorithm to encrypt the value using the 
        '* key.
        '**
        strResult = StringToASCStreamString(objBlowFish.EncryptString(Value, mstrKey, False, 10))

        'Clean up after ourselves...
        objBlowFish = Nothing

        Return strResult

    End Function

    ''**************************************************************************
    ''' <summary>
    ''' Unscrambles the data using our simple key, and returns the result.
    ''' </summary>
    ''' <param name="Value">The value to decrypt</param>
    ''' <remarks>Decryption of the data is done using the Blowfish implementation.</remarks>
    ''***************************************************************************
    Public Function UnScramble(ByVal Value As String) As String

        Dim objBlowFish As clsBlowfish

        '**
        '* Create a new instance of the blowfish encryption class.
        '**
        objBlowFish = New clsBlowfish

        ' This guard matters because an empty string would split into one empty field, and
        ' CDbl("") in ASCStreamStringToString would throw.
        If String.IsNullOrEmpty(Value) Then
            Return ""
        End If

        '**
        '* Use the blowfish algorithm to decrypt the value using the 
        '* key.
        '**
        UnScramble = objBlowFish.DecryptString(ASCStreamStringToString(Value), mstrKey, False)

        'Clean up after ourselves...
        objBlowFish = Nothing

    End Function

    ''**************************************************************************
    ''' <summary>
    ''' Given a string of text, this subroutine will convert it into a semi-colon 
    ''' delimited string of ASCII numbers, adding the character position as an 
    ''' offset to each ASCII number.
    ''' </summary>
    ''***************************************************************************
    Private Function StringToASCStreamString(ByVal DataString As String) As String

        Dim lngIdx As Long
        Dim intChar As Int32
        Dim strOutput As String

        strOutput = ""

        ' Each character code is raised by its zero-based position. For example, "AB" gives
        ' 65+0 and 66+1, so "65;67". An empty input skips the loop and returns "".
        For lngIdx = 0 To DataString.Length - 1
            '**
            '* Get the ASCII of this character.
            '**
            intChar = Asc(DataString.Substring(CInt(lngIdx), 1))
            '**
            '* Apply the offset (equal to the character position).
            '**
            intChar = CInt(intChar + lngIdx)
            '**
            '* Add the characters to the ouput string.
            '**
            strOutput += intChar.ToString
            '**
            '* Don't add the delimiter after the final string.  
            '**
            If lngIdx <> DataString.Length - 1 Then strOutput += ";"
        Next
        Return strOutput
    End Function

    ''**************************************************************************
    ''' <summary>
    ''' Given a semi-colon delimited string of ASCII numbers, this 
    ''' function converts them back to a string of text, by subtracting the 
    ''' character position as offset.
    ''' </summary>
    ''***************************************************************************
    Private Function ASCStreamStringToString(ByVal DataString As String) As String

        Dim lngIdx As Long
        Dim lngOffset As Long
        Dim strOutput As String
        Dim arrString() As String

        strOutput = ""
        '**
        '* Get the lower bound of the array to determine where the array of strings
        '* should start.
        '**
        arrString = DataString.Split(CChar(";"))
        ' The offset starts at 0 and grows by one per field to undo the position offset added
        ' in StringToASCStreamString. For example, "65;67" gives 65-0 and 67-1, so "AB". Split
        ' returns a zero-based array, so the field index and the offset stay in step.
        lngOffset = 0
        For lngIdx = arrString.GetLowerBound(0) To arrString.GetUpperBound(0)
            ' Every field must be numeric. Any other text, including an empty field from a
            ' doubled or trailing semicolon, makes CDbl throw. Asc and Chr are used as a pair
            ' so each code maps back to the character it came from.
            strOutput &= Chr(CInt(CDbl(arrString(CInt(lngIdx))) - lngOffset))
            lngOffset += 1
        Next
        Return strOutput
    End Function


End Class
