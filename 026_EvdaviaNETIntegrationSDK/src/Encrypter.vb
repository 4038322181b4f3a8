Namespace Global.Evdavia.NET.Functions.General

    ''' <summary>
    ''' Encrypts values handed to the engine with Blowfish under the key given at construction.
    ''' Owner is the object whose value is encrypted.
    ''' </summary>
    Public Class Encrypter

        Private mobjOwner As Object
        Private mstrKey As String

        Public Sub New(ByVal Owner As Object, ByVal Key As String)
            mobjOwner = Owner
            mstrKey = Key
        End Sub

        ''' <summary>
        ''' OutputInHex "True" writes the result as hexadecimal digits, so it can stand on a command
        ''' line; otherwise one character a byte.
        ''' </summary>
        Public Function Encrypt(ByVal Value As String, ByVal OutputInHex As String) As String
            Return New clsBlowfish().EncryptString(Value, mstrKey, CBool(OutputInHex))
        End Function

    End Class

End Namespace
