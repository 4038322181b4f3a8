''' <summary>
''' The BI engine whose AppErrorObject holds the error catalogue, the error tests and the logger that
''' AppEventErrorHandler uses. The engine is a COM server outside this program, made by its ProgId.
''' </summary>
Module modObjectEngine

    Private Const ENGINE_PROGID As String = "ALBICORE.BICore"

    Public Function ObjectEngine() As Object
        Return CreateObject(ENGINE_PROGID)
    End Function

End Module
