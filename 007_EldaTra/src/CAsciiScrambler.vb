Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Reversible scrambler: Blowfish-encrypts with the key given at construction, then writes each
''' character as a decimal code.
''' </summary>
Public Class CAsciiScrambler

    Private mstrKey As String

    ''' <summary>
    ''' Text can only be unscrambled with the same key that scrambled it.
    ''' </summary>
    Sub New(ByVal Key As String)
        MyBase.New()
        mstrKey = Key

    End Sub


    ' ******** CLASSES CODIFICACION Y DECODIFICACION ASCII ********
    ' ********      DE CADENAS DE TEXTOS A STREAMSTRING      ******
    'Blowfish Encryption/Decryption function
    Public Function Scramble(ByVal Value As String) As String

        Dim oBtEncrypt As New clsBlowfish
        ' Null or empty input gives an empty string and is never encrypted.
        If String.IsNullOrEmpty(Value) Then
            Scramble = ""
        Else
            Scramble = StringToASCStreamString(oBtEncrypt.EncryptString(Value, mstrKey, False))
        End If
        oBtEncrypt = Nothing

    End Function
    Public Function UnScramble(ByVal Value As String) As String

        Dim oBtEncrypt As New clsBlowfish
        ' Null or empty input gives an empty string and is never decrypted.
        If String.IsNullOrEmpty(Value) Then
            UnScramble = ""
        Else
            UnScramble = oBtEncrypt.DecryptString(ASCStreamStringToString(Value), mstrKey, False)
        End If
        oBtEncrypt = Nothing

    End Function


    Private Function StringToASCStreamString(ByVal DataString As String) As String

        '********** CONVERTIR CADENA DE TEXTO A CODIGOS ASCII ***********
        'Presentar Una Cadena de Textos con sus Codigos Ascii
        'recibe un string donde mStrCadena es una Cadena de Texto
        'codifica cada caracter de la Cadena de Textos en su
        'respectivo Codigo ASCII
        'y devuleve una cadena donde todos los codigos estan separados por ';'

        Dim cntI As Long
        Dim strResturnString As String

        For cntI = 0 To CLng(DataString.Length - 1)
            Dim ii As Integer
            ii = VB.Asc(DataString.Substring(cntI, 1))
            ' Adding the position makes repeated characters give different codes, e.g. "AB" gives
            ' "65;67" and "AA" gives "65;66".
            ii = ii + cntI
            strResturnString = strResturnString & ii.ToString
            ' No ';' follows the last code.
            If cntI = (DataString.Length - 1) Then
            Else
                strResturnString = strResturnString & ";"
            End If
        Next

        Return strResturnString

    End Function
    Private Function ASCStreamStringToString(ByVal DataString As String) As String

        '********** DECODIFICAR CODIGOS ASCII A CADENA DE TEXTO *****
        'codifica la lista de codigos ASCII en su
        'respectiva Cadena de Texto para mostrarla

        Dim cntI As Long
        Dim lngOffset As Long
        Dim vntDatosDecod() As String
        Dim varCadena As String
        Dim strResturnString As String

        varCadena = DataString
        vntDatosDecod = varCadena.Split(";")
        lngOffset = 0

        For cntI = vntDatosDecod.GetLowerBound(0) To vntDatosDecod.GetUpperBound(0)
            ' Subtracting the position reverses StringToASCStreamString; any part that is not a
            ' number makes CDbl throw.
            strResturnString = strResturnString & VB.Chr(CDbl(vntDatosDecod(cntI)) - lngOffset)
            lngOffset = lngOffset + 1
        Next
        Return strResturnString

    End Function


End Class
