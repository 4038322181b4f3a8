Option Strict On
Option Explicit On
Module GlobalVariables

    ''' <summary>
    ''' Public module members are visible project-wide without qualification, so these names must
    ''' stay unique.
    ''' </summary>
    Public Const G_ALC_SECURITY_OBJECT As String = "Plplugd.plsecmaster"
    Public Const G_ALC_SECURITY_FACTORY_OBJ As String = "PLPLUGD.PLSecurerFactory"
    ''' <summary>
    ''' Under Option Strict, using this Long where an Integer is expected needs explicit conversion.
    ''' </summary>
    Public Const DATA_OUTPUT_SHEET_INDEX As Long = 1

End Module
