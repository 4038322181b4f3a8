''' <summary>
''' Encrypts the passwords kept in tenant_conn_cache.db_pswd. Text encrypted under this key can only
''' be decrypted with the same key.
''' </summary>
Module modDBPasswords

    'NOTE: This key is for encrypting password for sqlserver, these passwords are stored on tenant_conn_cache
    Private Const PSWD_ENCRYPT_KEY As String = "YOUR_PASSWORD_ENCRYPTION_KEY"

    Public Function Decrypt(ByVal EncString As String) As String

        Dim objBlowfish As New clsBlowfish

        EncString = objBlowfish.DecryptString(EncString, PSWD_ENCRYPT_KEY, True)

        objBlowfish = Nothing

        Decrypt = EncString

    End Function

    ''' <summary>
    ''' Uses the same Blowfish arguments as CAsciiScrambler.Scramble but writes the result as hexadecimal
    ''' text instead of the numeric stream encoding; Decrypt reads it back as hexadecimal.
    ''' </summary>
    Public Function Encrypt(ByVal EncString As String) As String

        Dim objBlowfish As New clsBlowfish

        EncString = objBlowfish.EncryptString(EncString, PSWD_ENCRYPT_KEY, True, 10)

        objBlowfish = Nothing

        Encrypt = EncString

    End Function

End Module
